''' <summary>
''' Keyword token for the Dim declaration keyword.
''' </summary>
Public NotInheritable Class DimToken
	Inherits KeywordToken

	Public Overrides Function IsDimToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Dim"
		End Get
	End Property
End Class
