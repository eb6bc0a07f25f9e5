Public NotInheritable Class SelectLine
	Inherits AggregateLogicalLine

	Private m_Expression As SelectTokenCollection
	Private _changedToIfStatements As Boolean

#Region " Constructors "
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
#End Region

	Public Overrides Function IsSelectLine() As Boolean
		Return True
	End Function

	Public Property ChangedToIfStatements() As Boolean
		Get
			Return Me._changedToIfStatements
		End Get
		Set(ByVal Value As Boolean)
			Me._changedToIfStatements = Value
		End Set
	End Property

	Public Property Expression() As SelectTokenCollection
		Get
			Return Me.m_Expression
		End Get
		Set(ByVal Value As SelectTokenCollection)
			Me.m_Expression = Value
		End Set
	End Property

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Only the first logical token decides the match.
			If u.LogicalTokenCount < 1 Then
				Return False
			ElseIf u.FirstLogicalToken.IsSelectToken Then
				Return True
			End If
			Return False
		End Get
	End Property

	Protected Overrides Function Parse() As Boolean
		' Cleared first, so a failed parse leaves Expression as Nothing.
		Me.Expression = Nothing
		' There must be at least two tokens.  Could be three tokens, but if the second is "Case",
		' and the third token is Case, there must be at least 4 tokens.
		If Me.LogicalTokenCount < 2 Then Return False
		Dim lastToken As Token = Me.LastLogicalToken
		If IsNothing(lastToken) Then Return False
		' "Select Case x > 0" yields the expression "x > 0", and "Select x" yields "x". The
		' expression runs to the last logical token.
		If Me.SecondLogicalToken.IsCaseToken Then
			Me.Expression = New SelectTokenCollection(Me.Tokens, Me.ThirdLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
		Else
			Me.Expression = New SelectTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
		End If
		Return True
	End Function ' Parse

	' Select statements are changed to if-then-else if statements if the type of target-type token is not an INT.
	' Case j is > i is not within the "rules" of a Select-Case in C#.  Therefore an If - Else If statement 
	' is used instead.  
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		If Me.ShouldChangeToIfStatements Then
			' ShouldHaveBraceAfterLine reads this flag, so the brace decision holds only after
			' ToTargetLanguage has run.
			Me.ChangedToIfStatements = True
			ToTargetLanguage = ""
		Else
			ToTargetLanguage = "switch (" & Me.Expression.ToTargetLanguage & ")"
		End If

	End Function ' ToTargetLanguage

	Public Function ShouldChangeToIfStatements() As Boolean
		' Only the J# target can switch to if statements. Every other target always gets a switch.
		If TargetLanguage <> TargetLanguageType.JSharp Then
			Return False
		Else
			Dim s As String
			s = Me.Expression.TypeToTargetType
			' The comparison ignores case. A type of "int" keeps the switch, and any other type,
			' such as "string" or "long", becomes an if chain.
			If s.ToUpper <> "INT" Then
				Return True
			Else
				Return False
			End If
		End If
	End Function

	Public Overrides Function IsExitableLine() As Boolean
		Return True
	End Function

	Public Overrides Function ExitLineType() As System.Type
		ExitLineType = GetType(ExitSelectLine)
	End Function

	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			If Me.ChangedToIfStatements Then
				Return False
			Else
				Return True
			End If
		End Get
	End Property

End Class 'SelectLine
