''' <summary>
''' Keyword token for "ParamArray": IsParamArrayToken returns True, and conversion ignores the
''' qualifier and returns the text in ModJSharp.TargetParamArrayKeyword.
''' </summary>
Public NotInheritable Class ParamArrayToken
  Inherits KeywordToken

  Public Overrides Function IsParamArrayToken() As Boolean
    IsParamArrayToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "ParamArray"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ToTargetLanguage = ModJSharp.TargetParamArrayKeyword
  End Function

End Class 'ParamArrayToken
