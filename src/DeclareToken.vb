''' <summary>
''' Keyword token for Declare, recognised through its type check and its keyword text.
''' </summary>
Public NotInheritable Class DeclareToken
	Inherits KeywordToken

	Public Overrides Function IsDeclareToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Declare"
		End Get
	End Property
End Class
