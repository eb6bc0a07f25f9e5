''' <summary>
''' Keyword token for End: IsEndToken answers True and the keyword text is "End".
''' </summary>
Public NotInheritable Class EndToken
    Inherits KeywordToken
    Public Overrides Function IsEndToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "End"
        End Get
    End Property
End Class
