' Logical line for a #Region directive. It matches when the first token is #Region, keeps the
' second token's value as the region name, and writes it back as a quoted #region directive.
Option Explicit On
Option Strict On



Public NotInheritable Class RegionLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub


    ''' <summary>
    ''' Region lines should not have identifiers inserted before or after the line
    ''' </summary>
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsPoundRegionToken Then Return True
            Return False
        End Get
    End Property

    Private m_RegionString As String
    Public Property RegionString() As String
        Get
            Return m_RegionString
        End Get
        Set(ByVal Value As String)
            m_RegionString = Value
        End Set
    End Property
    Protected Overrides Function Parse() As Boolean
        ' Parsing needs both the directive and its name, so a bare #Region fails.
        If Me.LogicalTokenCount < 2 Then
            Return False
        End If
        Me.RegionString = Me.SecondLogicalToken.Value ' removes the quotes
        Return True
    End Function
    ''' <summary>
    ''' Overriden since a #Region leaves the current brace unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The quotes are added again here, so a region named Fields becomes #region "Fields".
        Return "#region """ & Me.RegionString & """"
    End Function
End Class
