''' <summary>
''' Keyword token for "Explicit", as in Option Explicit, recognised through IsExplicitToken.
''' </summary>
Public NotInheritable Class ExplicitToken
    Inherits KeywordToken

    Overloads Overrides Function IsExplicitToken() As Boolean
        Return True
    End Function

    Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Explicit"
        End Get
    End Property
End Class
