Public Class RTrimFunction
Inherits BuiltInStatement

#Region "Match"
	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Try
			MyBase.AllTokens = tc
			Me.StartPos = startPos
			' Any exception while checking or parsing means no match, rather than an error for the
			' caller.
			If Not IsStatementNamed("RTrim") Then Return False
			'            Parse the calling signature
			If Me.NbrCallingArguments <> 1 Then Return False
			' Matches only a single argument whose first token is string-typed.
			If Not Me.CallingArgument(0).Token(0).IsStringType Then Return False
			Me.ParseExpression()
			'        Note the position of the last token in the line
			Me.ParseEndingPos()
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

#End Region 'Match

#Region "ToTargetLanguage"
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' String.TrimEnd() given only the space character removes trailing spaces from the argument.
		Return Me.CallingArgument(0).ToTargetLanguage & ".TrimEnd("" "".ToCharArray())"
	End Function 'ToTargetLanguage
#End Region 'ToTargetLanguage

End Class 'RTrimFunction
