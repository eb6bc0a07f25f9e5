''' <summary>
''' Keyword token for With; WithLine.Match checks for it as the first logical token of a With
''' header.
''' </summary>
Public NotInheritable Class WithToken
    Inherits KeywordToken
    Public Overrides Function IsWithToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "With"
        End Get
    End Property
End Class
