''' <summary>
''' Represents the Shared modifier: it identifies itself as shared, gives its source keyword, and
''' always emits static for the target language.
''' </summary>
Public NotInheritable Class SharedToken
    Inherits ModifierToken

#Region " IsSharedToken() "
    Public Overrides Function IsSharedToken() As Boolean
        Return True
    End Function
#End Region

#Region " Keyword "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shared"
        End Get
    End Property
#End Region

#Region " ToTargetLanguage()"
    ''' <summary>
    ''' VB Shared maps to static in the target language.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier is ignored, so every call yields the same text.
        Return "static"
    End Function
#End Region

End Class
