''' <summary>
''' Keyword token for the #Else directive; it answers true to its own type test.
''' </summary>
Public NotInheritable Class PoundElseToken
    Inherits KeywordToken

    Public Overrides Function IsPoundElseToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#Else"
        End Get
    End Property
End Class
