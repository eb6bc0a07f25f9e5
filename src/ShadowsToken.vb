''' <summary>
''' Keyword token for Shadows. It reports "Shadows" as its keyword and answers True to
''' IsShadowsToken, so the modifier is still recognised while parsing. It converts to an empty
''' string, so the modifier is dropped from the emitted code.
''' </summary>
Public NotInheritable Class ShadowsToken
    Inherits KeywordToken

#Region " IsShadowsToken() "
    Public Overrides Function IsShadowsToken() As Boolean
        Return True
    End Function
#End Region

#Region " Keyword() "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shadows"
        End Get
    End Property
#End Region

#Region " ToTargetLanguage() "
    ' Shadow Modifier simply disappears in the target language
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
#End Region

End Class
