''' <summary>
''' Keyword token for Delegate, which DelegateLine looks for when matching and parsing.
''' </summary>
Public NotInheritable Class DelegateToken
	Inherits KeywordToken

	Public Overrides Function IsDelegateToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Delegate"
		End Get
	End Property
End Class
