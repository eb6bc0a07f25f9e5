' Maps the VB "&=" concatenation-assignment operator to "+=" in the target language, and answers
' true when asked whether it is a concatenation-equals token.
Option Explicit On 
Option Strict On

Public NotInheritable Class ConcatenationEqualsToken
	Inherits AssignmentToken

	Public Overrides Function IsConcatenationEqualsToken() As Boolean
		Return True
				 
	End Function


	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "&="
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "+="
	End Function
End Class
