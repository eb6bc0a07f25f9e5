''' <summary>
''' Keyword token for Else, recognised as the first token of an ElseLine.
''' </summary>
Public NotInheritable Class ElseToken
	Inherits KeywordToken

	Public Overrides Function IsElseToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Else"
		End Get
	End Property

End Class
