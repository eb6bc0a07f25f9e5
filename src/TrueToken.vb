''' <summary>
''' Keyword token for the Boolean literal True, written as lowercase true in the target language.
''' </summary>
Public NotInheritable Class TrueToken
	Inherits BooleanValueToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsTrueToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "True"
		End Get
	End Property
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "true"
	End Function
End Class
