''' <summary>
''' Keyword token for NotOverridable; it derives from KeywordToken, not ModifierToken. Its output
''' comes from TargetNotOverridableKeyword rather than a fixed string.
''' </summary>
Public NotInheritable Class NotOverridableToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNotOverridableToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotOverridable"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetNotOverridableKeyword
    End Function

#End Region

End Class
