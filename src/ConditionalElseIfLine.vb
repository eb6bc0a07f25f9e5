' Recognizes a "#ElseIf" line, takes the tokens after the keyword as its condition, and writes
' them as an "#elif" directive. Parse fills Expression, which both ToTargetLanguage and
' IsComplexConditional read. A condition made of anything other than names joined by And, Or and
' Not is recorded as a complex-conditional problem for the line.
Option Strict On
Option Explicit On

Public NotInheritable Class ConditionalElseIfLine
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

	Private m_Expression As ConstantLogicalTokenCollection

	Public Property Expression() As ConstantLogicalTokenCollection
		Get
			Return m_Expression
		End Get
		Set(ByVal Value As ConstantLogicalTokenCollection)
			m_Expression = Value
		End Set
	End Property

	Protected Overrides Function Parse() As Boolean

		Expression = Nothing

		' The keyword plus at least one condition token is required.
		If LogicalTokenCount < 2 Then Return False

		Dim LastLogicalToken As Token = Me.LastLogicalToken
		If IsNothing(LastLogicalToken) Then Return False

		' A trailing Then is left out of the condition, so "#ElseIf DEBUG Then" keeps only DEBUG,
		' while a line without Then keeps everything after the keyword.
		If LastLogicalToken.IsThenToken Then
			Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
		Else
			Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
		End If

		Parse = True

	End Function


	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsPoundElseIfToken Then Return True
			Return False

		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		ToTargetLanguage = "#elif " & Expression.ToTargetLanguage()
	End Function

	Public Function IsComplexConditional() As Boolean
		IsComplexConditional = Expression.IsComplexConditional
	End Function

	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		If IsComplexConditional() Then ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Complex_Conditional_ElseIf, "")
	End Sub

End Class
