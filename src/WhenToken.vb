''' <summary>
''' Keyword token for When; it only identifies itself and supplies its keyword text, with no
''' target-language override of its own.
''' </summary>
Public NotInheritable Class WhenToken
    Inherits KeywordToken

    Public Overrides Function IsWhenToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "When"
        End Get
    End Property
End Class
