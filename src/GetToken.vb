''' <summary>
''' Keyword token for Get. It reports itself as a Get token and renders as lowercase "get" in the
''' target language.
''' </summary>
Public NotInheritable Class GetToken
    Inherits KeywordToken

    Public Sub New()
    End Sub
    Public Overrides Function IsGetToken() As Boolean
        Return True
    End Function
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Get"
        End Get
    End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "get"
    End Function
End Class
