''' <summary>
''' Token for the Or keyword: it converts to "|" when LogicalLine.IsOperatorLine is true, and
''' otherwise to "||", the same output as OrElse.
''' </summary>
Public NotInheritable Class OrToken
  Inherits LogicalToken

  Public Overrides Function IsOrToken() As Boolean
    IsOrToken = True
  End Function

#Region " Keyword "
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Keyword = "Or"
    End Get
  End Property
#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    If LogicalLine.IsOperatorLine Then
      ToTargetLanguage = "|"
    Else
      ToTargetLanguage = "||"
    End If
  End Function

End Class 'OrToken
