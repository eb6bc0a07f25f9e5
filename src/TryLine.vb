''' <summary>
''' Logical line that opens a Try block: it matches when the first logical token is Try, emits the
''' bare try keyword, and names ExitTryLine as the line kind that can leave it.
''' </summary>
Public NotInheritable Class TryLine
	Inherits AggregateLogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' A line with no logical tokens cannot match.
			If u.LogicalTokenCount < 1 Then Return False
			If u.FirstLogicalToken.IsTryToken Then _
			Return True
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "try"
	End Function

	Public Overrides Function IsExitableLine() As Boolean
		Return True
	End Function

	Public Overrides Function ExitLineType() As Type
		Return GetType(ExitTryLine)
	End Function

End Class
