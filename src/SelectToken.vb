''' <summary>
''' Keyword token for Select. It reports "Select" as its keyword and answers True to IsSelectToken,
''' the test used when matching select statements.
''' </summary>
Public NotInheritable Class SelectToken
    Inherits KeywordToken

#Region " IsSelectToken() "
    Public Overrides Function IsSelectToken() As Boolean
        Return True
    End Function
#End Region

#Region " Keyword "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Select"
        End Get
    End Property
#End Region

End Class
