''' <summary>
''' Keyword token for TypeOf; it emits nothing itself because TypeOfStatement writes the whole type
''' test from its expression and type.
''' </summary>
Public NotInheritable Class TypeOfToken
	Inherits KeywordToken

	Public Overrides Function IsTypeOfToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "TypeOf"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return ""
	End Function
End Class
