''' <summary>
''' Visibility keyword token for "Public". IsPublicToken returns True, and ToTargetLanguage returns
''' lowercase "public" whatever the target language.
''' </summary>
Public NotInheritable Class PublicToken
    Inherits VisibilityToken

    Public Overrides Function IsPublicToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Public"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "public"
    End Function
End Class
