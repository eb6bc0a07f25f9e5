''' <summary>
''' Keyword token for the #ExternalSource directive; it answers true to its own type test.
''' </summary>
Public NotInheritable Class PoundExternalSourceToken
    Inherits KeywordToken

    Public Overrides Function IsPoundExternalSourceToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#ExternalSource"
        End Get
    End Property
End Class
