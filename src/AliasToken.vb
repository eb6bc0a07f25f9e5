''' <summary>
''' Keyword token for Alias that answers True to IsAliasToken so callers can recognize it.
''' </summary>
Public NotInheritable Class AliasToken
    Inherits KeywordToken

    Public Overrides Function IsAliasToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Alias"
        End Get
    End Property

End Class
