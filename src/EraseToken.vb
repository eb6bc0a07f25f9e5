''' <summary>
''' Keyword token for Erase; EraseLine.Match tests it as the first token.
''' </summary>
Public NotInheritable Class EraseToken
    Inherits KeywordToken
    Public Overrides Function IsEraseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Erase"
        End Get
    End Property
End Class
