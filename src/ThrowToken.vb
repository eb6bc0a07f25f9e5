''' <summary>
''' Keyword token for the text "Throw" that also answers true when asked whether it is a throw
''' token.
''' </summary>
Public NotInheritable Class ThrowToken
    Inherits KeywordToken

    Public Overrides Function IsThrowToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Throw"
        End Get
    End Property

End Class
