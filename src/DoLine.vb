''' <summary>
''' Opening line of a Do loop with no condition at the top. It converts to "do" and can be left with
''' Exit Do.
''' </summary>
Public NotInheritable Class DoLine
	Inherits AggregateLogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False

			Dim t As Token = u.FirstLogicalToken
			If Not t.IsDoToken Then Return False

			' A While or Until anywhere on the line rejects it here, so "Do While x" and "Do Until
			' x" are not taken as this line type.
			If u(GetType(WhileToken), 0) <> -1 OrElse u(GetType(UntilToken), 0) <> -1 Then Return False

			Return True
		End Get
	End Property

	Public Property UntilCondition() As LogicalTokenCollection

	Public Overrides Function IsDoLine() As Boolean
		Return True
	End Function

	Protected Overrides Function Parse() As Boolean

		UntilCondition = Nothing

		Dim lTk As Token = LastLogicalToken
		If IsNothing(lTk) Then Return False

		' The tokens after Until, up to the last logical token, become UntilCondition. Without
		' Until it stays Nothing.
		Dim iTk As Integer = Me.IndexOfFirstTokenType(GetType(UntilToken), 0)
		If iTk <> -1 Then UntilCondition = New LogicalTokenCollection(Tokens, iTk + 1, lTk.LogicalLineIndex)
		Return True

	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		return "do"
	End Function

	Public Overrides Function IsExitableLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' Exit Do lines leave this loop.
	''' </summary>
	Public Overrides Function ExitLineType() As System.Type
		Return GetType(ExitDoLine)
	End Function

End Class
