''' <summary>
''' Keyword token for Default that produces no text in the converted output.
''' </summary>
Public NotInheritable Class DefaultToken
	Inherits KeywordToken

	Public Overrides Function IsDefaultToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Default"
		End Get
	End Property

	''' <summary>
	''' Returns an empty string, so the Default modifier is dropped from the target code.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		return ""

	End Function

End Class
