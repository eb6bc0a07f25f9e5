''' <summary>
''' Token for the OrElse keyword: it reports itself through IsOrElseToken and always converts to
''' "||", ignoring the qualifier argument.
''' </summary>
Public NotInheritable Class OrElseToken
  Inherits LogicalToken

  Public Overrides Function IsOrElseToken() As Boolean
    IsOrElseToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "OrElse"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ToTargetLanguage = "||"
  End Function

End Class 'OrElseToken
