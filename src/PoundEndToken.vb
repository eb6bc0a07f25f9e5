''' <summary>
''' Keyword token for the #End directive; it answers true to its own type test.
''' </summary>
Public NotInheritable Class PoundEndToken
    Inherits KeywordToken

    Public Overrides Function IsPoundEndToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#End"
        End Get
    End Property
End Class
