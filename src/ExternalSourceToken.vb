''' <summary>
''' Keyword token for ExternalSource; it reports itself through IsExternalSourceToken and supplies
''' the keyword text.
''' </summary>
Public NotInheritable Class ExternalSourceToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsExternalSourceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ExternalSource"
        End Get
    End Property


End Class
