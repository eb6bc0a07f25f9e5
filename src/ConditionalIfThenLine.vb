' Recognizes a "#If ... Then" line that opens a conditional block, later closed by a
' ConditionalEndIfLine, and writes it as an "#if" directive. Match needs "#If" as the first token
' and Then as the last. Parse takes the tokens between them as Expression, which both
' ToTargetLanguage and IsComplexConditional read. The line reports that it holds no identifiers
' and gets no brace after it. A condition made of anything other than names joined by And, Or and
' Not is recorded as a complex-conditional problem.
Option Strict On
Option Explicit On

Public NotInheritable Class ConditionalIfThenLine
	Inherits AggregateLogicalLine


	Public Sub New()
		MyBase.New()
	End Sub


	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsConditionalLine() As Boolean
		Return True
	End Function

	Public Overrides Function ShouldContainIdentifiers() As Boolean
		Return False
	End Function

	Public Overrides Function IsConditionalIfThenLine() As Boolean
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

		' Then is excluded from the condition, so "#If DEBUG And TRACE Then" keeps DEBUG And
		' TRACE.
		If LastLogicalToken.IsThenToken Then
			Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
		Else
			Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
		End If

		Parse = True

	End Function


	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			' Fewer than two tokens cannot hold both "#If" and a trailing Then.
			If u.LogicalTokenCount < 2 Then Return False
			Dim LastLogicalToken As Token = u.LastLogicalToken
			If IsNothing(LastLogicalToken) Then Return False
			If u.FirstLogicalToken.IsPoundIfToken AndAlso LastLogicalToken.IsThenToken Then Return True
			Return False

		End Get
	End Property

	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			Return False
		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		ToTargetLanguage = "#if " & Expression.ToTargetLanguage
	End Function

	Public Function IsComplexConditional() As Boolean
		IsComplexConditional = Expression.IsComplexConditional
	End Function

	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		If IsComplexConditional() Then ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Complex_Conditional_If, "")
	End Sub

End Class
