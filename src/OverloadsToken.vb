''' <summary>
''' Keyword token for "Overloads": it reports itself through IsOverloadsToken and converts to an
''' empty string, so the keyword is dropped from the generated output.
''' </summary>
Public NotInheritable Class OverloadsToken
  Inherits KeywordToken

  Public Overrides Function IsOverloadsToken() As Boolean
    IsOverloadsToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "Overloads"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ToTargetLanguage = "" 'Nothing needed in C#.
  End Function

End Class 'OverloadsToken
