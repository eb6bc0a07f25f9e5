''' <summary>
''' Keyword token for New, recognized through IsNewToken; conversion always returns lowercase new,
''' whatever qualifier is passed in.
''' </summary>
Public NotInheritable Class NewToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNewToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "New"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "new"
    End Function
#End Region

End Class
