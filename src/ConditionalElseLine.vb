' Recognizes a line whose first logical token is "#Else" and writes it as "#else". It has no
' condition to parse and answers true to the conditional-line query.
Option Strict On
Option Explicit On

Public NotInheritable Class ConditionalElseLine
	Inherits NonAggregateLogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsConditionalLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsPoundElseToken Then Return True
			Return False

		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		ToTargetLanguage = "#else"
	End Function

End Class
