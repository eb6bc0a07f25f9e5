''' <summary>
''' Modifier token for WithEvents; it converts to an empty string, so the modifier is dropped from
''' the target-language output.
''' </summary>
Public NotInheritable Class WithEventsToken
    Inherits ModifierToken
    Public Overrides Function IsWithEventsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "WithEvents"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
