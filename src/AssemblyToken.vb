''' <summary>
''' Keyword token for the plain Assembly keyword, identified through IsAssemblyToken returning True.
''' </summary>
Public NotInheritable Class AssemblyToken
    Inherits KeywordToken

    Public Overrides Function IsAssemblyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly"
        End Get
    End Property
End Class
