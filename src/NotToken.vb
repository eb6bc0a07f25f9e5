''' <summary>
''' Keyword token for the Not operator. It always converts to the ! prefix, so Not x becomes !x.
''' </summary>
Public NotInheritable Class NotToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNotToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Not"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "!"
    End Function
#End Region

End Class
