''' <summary>
''' Keyword token for Set; it reports "Set" as its keyword, answers True to IsSetToken, and inherits
''' everything else.
''' </summary>
Public NotInheritable Class SetToken
    Inherits KeywordToken

#Region " IsSetToken() "
    Public Overrides Function IsSetToken() As Boolean
        Return True
    End Function
#End Region

#Region " Keyword "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Set"
        End Get
    End Property
#End Region

End Class
