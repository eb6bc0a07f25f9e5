''' <summary>
''' Keyword token for "Event", which callers recognise through IsEventToken without casting.
''' </summary>
Public NotInheritable Class EventToken
    Inherits KeywordToken

    Overloads Overrides Function IsEventToken() As Boolean
        Return True
    End Function

    Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Event"
        End Get
    End Property
End Class
