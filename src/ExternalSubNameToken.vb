''' <summary>
''' Token for the name in a Declare Sub line; ExternalSubLine.NameToken wraps the token that follows
''' Sub in one of these. Every constructor passes its arguments straight to the base class.
''' </summary>
Public NotInheritable Class ExternalSubNameToken
    Inherits ExternalMethodNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub


    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overloads Overrides Function IsExternalSubNameToken() As Boolean
        Return True
    End Function


End Class
