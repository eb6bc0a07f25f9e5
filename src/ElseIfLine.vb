''' <summary>
''' Branch line for ElseIf. Parse takes the condition that sits between the keyword and an optional
''' trailing Then, and the conversion writes "else if (condition)".
''' </summary>
Public NotInheritable Class ElseIfLine
	Inherits ElseLineAbstract

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsElseIfLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False

			If u.FirstLogicalToken.IsElseIfToken Then Return True
			Return False
		End Get
	End Property

	Public Property Expression() As LogicalTokenCollection

	Protected Overrides Function Parse() As Boolean

		Expression = Nothing

		If LogicalTokenCount < 2 Then Return False

		Dim t As Token = LastLogicalToken
		If IsNothing(t) Then Return False

		' For "ElseIf a > b Then" the condition is "a > b", and without Then it runs to the last
		' logical token. A line with fewer than two logical tokens fails to parse.
		If t.IsThenToken Then
			Expression = New LogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex - 1)
		Else
			Expression = New LogicalTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
		End If

		Return True

	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "else if (" & Expression.ToTargetLanguage & ")"
	End Function

End Class
