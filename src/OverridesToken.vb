''' <summary>
''' Keyword token for "Overrides": IsOverridesToken returns True, and conversion ignores the
''' qualifier and returns ModJSharp.TargetOverridesKeyword unchanged.
''' </summary>
Public NotInheritable Class OverridesToken
  Inherits KeywordToken

  Public Overrides Function IsOverridesToken() As Boolean
    IsOverridesToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "Overrides"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ToTargetLanguage = ModJSharp.TargetOverridesKeyword
  End Function

End Class 'OverridesToken
