''' <summary>
''' Matches UBound with one argument, or with a second argument that renders as 1, and writes it as
''' the array's Length minus one.
''' </summary>
Public Class UBoundFunction
	Inherits BuiltInStatement

	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
		Try
			AllTokens = tc
			StartPos = startPosition
			If (Not IsStatementNamed("UBound")) Then Return False
			If (NbrCallingArguments = 2) Then
				' Any other dimension leaves the call unmatched; for example, UBound(a, 2) does
				' not match.
				If (CallingArgument(1).ToTargetLanguage <> "1") Then Return False
			ElseIf (NbrCallingArguments <> 1) Then
				Return False
			End If
			ParseExpression()
			ParseEndingPos()
			Return True
		Catch e As Exception
			Return False
		End Try

	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String
		' For an array of 5 elements, this gives (a.Length - 1), which is 4.
		s = "(" & CallingArgument(0).ToTargetLanguage & ".Length - 1)"
		Return s
	End Function
End Class
