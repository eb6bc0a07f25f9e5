''' <summary>
''' Keyword token for Namespace, which NamespaceLine.Match looks for as a line's first logical
''' token. It always converts to lowercase namespace, and the qualifier argument is ignored.
''' </summary>
Public NotInheritable Class NamespaceToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNamespaceToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Namespace"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "namespace"
    End Function
#End Region

End Class
