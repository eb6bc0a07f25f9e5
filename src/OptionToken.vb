''' <summary>
''' Keyword token for "Option": it answers True to IsOptionToken and keeps the inherited
''' target-language conversion.
''' </summary>
Public NotInheritable Class OptionToken
  Inherits KeywordToken

  Public Overrides Function IsOptionToken() As Boolean
    IsOptionToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "Option"
    End Get
  End Property
#End Region

End Class 'OptionToken
