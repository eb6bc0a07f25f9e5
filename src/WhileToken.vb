''' <summary>
''' Keyword token for While; WhileLine.Match and Parse look for it by type to find a loop header and
''' the start of its condition.
''' </summary>
Public NotInheritable Class WhileToken
    Inherits KeywordToken
    Public Overrides Function IsWhileToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "While"
        End Get
    End Property
End Class
