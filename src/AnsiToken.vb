''' <summary>
''' Keyword token for the Ansi charset modifier, recognized through IsAnsiToken and reporting Ansi
''' as its keyword.
''' </summary>
Public NotInheritable Class AnsiToken
    Inherits CharsetModifierToken

    Public Overrides Function IsAnsiToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Ansi"
        End Get
    End Property

End Class
