Option Strict On
''' <summary>
''' Logical line for an Interface statement. It holds the interface's base interfaces, resolves
''' them, and renders the declaration header.
''' </summary>
Public Class InterfaceLine
    Inherits NamedAggregrateLogicalLine

    ''' <summary>
    ''' Base interfaces named by Inherits. The value stays Nothing when none were set, and both
    ''' ResolveSuperInterfaces and ToTargetLanguage test for that.
    ''' </summary>
    Private m_SuperInterfaces As InterfaceNameTokenCollection
    Public Property SuperInterfaces() As InterfaceNameTokenCollection
        Get
            Return m_SuperInterfaces
        End Get
        Set(ByVal Value As InterfaceNameTokenCollection)
            m_SuperInterfaces = Value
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

    Public Overrides Function IsInterfaceLine() As Boolean

        Return True

    End Function

#Region " Identifier Resolution "

    ''' <summary>
    ''' Resolves every base interface reference in list order, passing True to each one. Does
    ''' nothing when SuperInterfaces is Nothing.
    ''' </summary>
    Public Sub ResolveSuperInterfaces()
        Dim iir As InterfaceReferenceToken

        If Not IsNothing(SuperInterfaces) Then
            For Each iir In SuperInterfaces.Contents
                iir.ResolveIdentifier(True)
            Next

        End If

    End Sub

#End Region

#Region "Identifier tree nodes declarations"
    ''' <summary>
    ''' The InterfaceToken type is the token that identifies this kind of aggregate line.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(InterfaceToken)
        End Get
    End Property

    ''' <summary>
    ''' Modifiers of an interface statement are collected into an InterfaceModifierTokenCollection
    ''' over the given token range.
    ''' </summary>
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New InterfaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    ''' <summary>
    ''' The name is rewrapped as an InterfaceNameToken, whose ResolveTerm also searches the base
    ''' interfaces.
    ''' </summary>
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New InterfaceNameToken(t)
    End Function

#End Region

#Region "Interface statement pattern"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

    Get
      ' An empty line never matches. Otherwise the line matches when an InterfaceToken appears at
      ' any position, not only first.
      If u.LogicalTokenCount = 0 Then
        Return False
      End If

      ' is it the interface keyword?
      If u.Tokens.AnyTokenIs(GetType(InterfaceToken)) Then
        Return True
      End If

        Return False

      End Get
  End Property

#End Region

#Region " ToTargetLanguage "

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

    Dim modifiersString As String

    ' Modifiers come first, followed by a single space. There is no leading space when the
    ' modifier text is empty.
    modifiersString = Modifiers.ToTargetLanguage()

    Dim tempResult As String = ""

    If modifiersString.Length > 0 Then
        tempResult = modifiersString & " "
    End If

    tempResult = tempResult & "interface " & Name.ToTargetLanguage()

    ' Example: a statement for IShape inheriting IA and IB renders as "<modifiers> interface
    ' IShape extends IA, IB", with each name as its token renders it.
    If Not SuperInterfaces Is Nothing Then
        tempResult = tempResult & " extends "
        tempResult = tempResult & SuperInterfaces.ToTargetLanguage()
    End If

    Return tempResult

  End Function

#End Region
End Class
