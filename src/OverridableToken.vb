''' <summary>
''' Keyword token for "Overridable": IsOverridableToken returns True, and conversion ignores the
''' qualifier and returns the text held in ModJSharp.TargetOverridableKeyword.
''' </summary>
Public NotInheritable Class OverridableToken
  Inherits KeywordToken

  Public Overrides Function IsOverridableToken() As Boolean
    IsOverridableToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "Overridable"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ToTargetLanguage = ModJSharp.TargetOverridableKeyword
  End Function

End Class 'OverridableToken
