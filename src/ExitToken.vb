''' <summary>
''' Keyword token for "Exit", which callers recognise through IsExitToken without casting.
''' </summary>
Public NotInheritable Class ExitToken
    Inherits KeywordToken

    Overloads Overrides Function IsExitToken() As Boolean
        Return True
    End Function

    Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Exit"
        End Get
    End Property
End Class
