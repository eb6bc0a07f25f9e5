''' <summary>
''' The keyword token for Me. Conversion ignores the qualifier and emits whatever TargetMeKeyword
''' holds for the current target language.
''' </summary>
Public NotInheritable Class MeToken
    Inherits KeywordToken

    Public Overrides Function IsMeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Me"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") _
        As String
        Return TargetMeKeyword
    End Function

End Class
