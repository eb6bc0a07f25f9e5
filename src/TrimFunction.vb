''' <summary>
''' Matches a call to Trim with exactly one string-typed argument and emits it as a call to the .NET
''' Trim method with a space character array; any exception while matching counts as no match.
''' </summary>
Public Class TrimFunction
	Inherits BuiltInStatement

	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
		Try
			AllTokens = tc
			StartPos = startPosition
			If (Not IsStatementNamed("Trim")) Then Return False
			If (NbrCallingArguments <> 1) Then Return False
			' Only the first token of the argument is checked for a string type.
			If (Not CallingArgument(0).Token(0).IsStringType) Then Return False
			ParseExpression()
			ParseEndingPos()
			Return True
		Catch e As Exception
			Return False
		End Try
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String
		' Trim(s) becomes s.Trim(" ".ToCharArray()), which removes spaces only.
		s = CallingArgument(0).ToTargetLanguage & ".Trim("" "".ToCharArray())"
		Return s
	End Function

End Class
