''' <summary>
''' Token for the "As" keyword. It reports itself through IsAsToken and renders as an empty string,
''' so "As" never appears in the converted output.
''' </summary>
Public NotInheritable Class AsToken
    Inherits KeywordToken

    Public Sub New()
        'Nothing
    End Sub

    Public Overrides Function IsAsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "As"
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
