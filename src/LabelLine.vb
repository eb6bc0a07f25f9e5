Option Explicit On 
Option Strict On

Imports System.Text.RegularExpressions

''' <summary>
''' Summary of LabelLine.
''' </summary>
Public NotInheritable Class LabelLine
	Inherits NonAggregateLogicalLine

  ''' <summary>
  ''' Whether an On Error GoTo jumps to this label. Parse resets it to False, so any other value has
  ''' to be set after parsing.
  ''' </summary>
  Private m_TargetOfOnErrorGoto As Boolean
  Public Property TargetOfOnErrorGoto() As Boolean
    Get
      Return m_TargetOfOnErrorGoto
    End Get
    Set(ByVal Value As Boolean)
      m_TargetOfOnErrorGoto = Value
    End Set
  End Property

    Private m_Name As LabelToken
    Public Property Name() As LabelToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As LabelToken)
            m_Name = Value
        End Set
    End Property

#Region " Construction "

  Public Sub New()
    MyBase.new()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.new(ul)
  End Sub

#End Region

  Public Overrides Function IsLabelLine() As Boolean

    Return True

  End Function

#Region "Label line pattern"

  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

    Get

      ' A label line starts with an identifier reference whose text ends in a colon, such as
      ' "Retry:". An empty line never matches.
      If u.LogicalTokenCount < 1 Then
        Return False
      End If

      ' is the first token a label reference followed by a colon?
      If u.FirstLogicalToken.IsIdentifierReferenceToken AndAlso _
         Right(CType(u.FirstLogicalToken, IdentifierReferenceToken).Value, 1) = ":" Then
        Return True
      End If

      Return False

    End Get

  End Property

  Protected Overrides Function Parse() As Boolean

    TargetOfOnErrorGoto = False

        ' The first token, colon included, becomes the label's defining token.
        Name = New LabelToken(FirstLogicalToken)
        Return True

  End Function

#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

    Const msg As String = " LorneRex Warning: Labels not supported in J#"

    ' Every label raises a WarningLabel conversion event and is emitted as its original line text
    ' behind a line comment. For example, "Retry:" becomes "// Retry:" followed by the warning
    ' text.
    Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningLabel, Nothing, Nothing, "")

    Return "// " & Text & msg

  End Function

End Class
