''' <summary>
''' Visibility keyword token for "Protected". IsProtectedToken returns True, and ToTargetLanguage
''' returns lowercase "protected" whatever the target language.
''' </summary>
Public NotInheritable Class ProtectedToken
    Inherits VisibilityToken

    Public Overrides Function IsProtectedToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Protected"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "protected"
    End Function
End Class
