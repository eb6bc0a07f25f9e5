''' <summary>
''' Keyword token identified through IsShortToken; it supplies its own Keyword string and inherits
''' all other behavior from KeywordToken.
''' </summary>
Public NotInheritable Class ShortToken
    Inherits KeywordToken

#Region " IsShortToken() "
    Public Overrides Function IsShortToken() As Boolean
        Return True
    End Function
#End Region

#Region " Keyword "
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short Short"
        End Get
    End Property
#End Region

End Class
