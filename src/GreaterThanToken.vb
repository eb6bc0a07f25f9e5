''' <summary>
''' Relational operator tokens for "&gt;" and "&gt;=". Each only reports its own kind and keyword
''' text. Neither overrides ToTargetLanguage, so output comes from the inherited implementation.
''' </summary>
Public NotInheritable Class GreaterThanToken
    Inherits RelationalOperatorToken

    Public Sub New()
    End Sub
    Public Overrides Function IsGreaterThanToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">"
        End Get
    End Property


End Class
Public NotInheritable Class GreaterThanOrEqualToken
    Inherits RelationalOperatorToken

    Public Sub New()
    End Sub
    Public Overrides Function IsGreaterThanOrEqualToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">="
        End Get
    End Property

End Class
