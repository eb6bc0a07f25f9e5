''' <summary>
''' Modifier token for NotInheritable. Its output is whatever TargetNotInheritableKeyword returns,
''' not a fixed literal, so the emitted word is decided outside this class.
''' </summary>
Public NotInheritable Class NotInheritableToken
    Inherits ModifierToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNotInheritableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotInheritable"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetNotInheritableKeyword
    End Function
#End Region

End Class
