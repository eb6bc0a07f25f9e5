''' <summary>
''' Defining identifier token for an enum member's name; its constructors forward to
''' DefiningIdentifierToken, and it answers True to IsEnumMemberNameToken.
''' </summary>
Public NotInheritable Class EnumMemberNameToken
    Inherits DefiningIdentifierToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsEnumMemberNameToken() As Boolean
        Return True
    End Function

End Class
