''' <summary>
''' Parses and converts a Delegate declaration line. Match accepts an undefined line whose token
''' after Delegate is Sub or Function. Parse then splits the line into modifiers, name,
''' parenthesised arguments and an optional As type, and ToTargetLanguage builds a delegate
''' declaration from those parts.
''' </summary>
Public Class DelegateLine
	Inherits NonAggregateLogicalLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Property IsSub() As Boolean

	Public Property ArrayDefinition() As ArrayDefinitionTokenCollection

	Public Property Name() As DelegateNameToken

	Public Overrides Function IsDelegateLine() As Boolean
		Return True
	End Function

	Public Overrides Property Modifiers() As ModifierTokenCollection

	Private m_Arguments As ArgumentDefinitionCollection
	Public Overridable Property Arguments() As ArgumentDefinitionCollection
		Get
			If IsNothing(m_Arguments) Then m_Arguments = New ArgumentDefinitionCollection
			Return m_Arguments
		End Get
		Set(ByVal Value As ArgumentDefinitionCollection)
			m_Arguments = Value
		End Set
	End Property

	Public Overridable Property Type() As IIdentifierDefinition

	Protected Overrides Function Parse() As Boolean

		If LogicalTokenCount < 3 Then Return False
		Dim iTk As Integer = Me(GetType(DelegateToken), 0)
		If iTk = -1 Then Return False

		' The token right after Delegate decides Sub versus Function. Later, when there is no As
		' type, this choice picks void or object as the return type.
		If Tokens.Contents(iTk + 1).IsSubToken Then
			IsSub = True
		Else
			IsSub = False
		End If

		' The modifiers are the tokens that come before the Delegate keyword.
		Modifiers = New ModifierTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, iTk - 1)

		Dim fn As Token = LastLogicalToken
		If IsNothing(fn) Then Return False

		If iTk + 2 > fn.LogicalLineIndex Then Return False
		' The name is taken two tokens after Delegate, skipping Sub or Function. In "Public
		' Delegate Sub Handler(x As Integer)" the name is Handler.
		Me.Name = New DelegateNameToken(Tokens.Token(iTk + 2))

		Arguments = Nothing
		Dim iParen As Integer = Me(GetType(LeftParenToken), 0)
		Dim iRightParen As Integer = 0
		' Empty parentheses leave m_Arguments as Nothing, and the Arguments getter then hands back
		' a new empty collection.
		If iParen <> -1 Then
			iRightParen = CType(Tokens.Contents(iParen), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
			If iRightParen = -1 Then Return False
			If iParen <> iRightParen - 1 Then Arguments = New ArgumentDefinitionCollection(Me, iParen + 1, iRightParen - 1)
		End If

		Type = Nothing
		Dim iAs As Integer = IndexOfLastTokenType(GetType(AsToken))
		If iAs <> -1 Then
			If iAs = Tokens.ContentsCount - 1 Then Return False
			' Only an As at or after the closing parenthesis gives the return type, so an As
			' inside the argument list is not taken. A left parenthesis right after the type name
			' starts an array definition.
			If iAs >= iRightParen Then
				Type = New TypeNameToken(Tokens.Contents(iAs + 1))
				If (iAs + 2 < TokenCount) _
				AndAlso Tokens.Contents(iAs + 2).IsLeftParenToken Then _
				ArrayDefinition = New ArrayDefinitionTokenCollection(Tokens, iAs + 2, IndexOfLastTokenType(GetType(RightParenToken)))
			End If
		End If

		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			Dim iDel As Integer
			Dim fn As Token

			If u.LogicalTokenCount = 0 Then Return False
			iDel = u.Tokens.IndexOfFirstTokenType(GetType(DelegateToken), -1)
			If iDel = -1 Then Return False

			fn = u.LastLogicalToken
			If IsNothing(fn) Then Return False
			If iDel + 1 > fn.LogicalLineIndex Then Return False

			Dim tk As Token = CType(u.Tokens(iDel + 1), Token)
			If tk.IsSubToken OrElse _
			tk.IsFunctionToken Then _
			Return True
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Dim result As String = ""

		Dim mods As String = Modifiers.ToTargetLanguage
		Dim a As String = ""
		If TargetLanguage = TargetLanguageType.JSharp Then result = "/** @delegate */" & vbNewLine
		If mods.Length > 0 Then result &= mods & " "
		result &= "delegate "


		If Not IsNothing(Arguments) Then a = Arguments.ToTargetLanguage

		' Without an As clause, a Sub delegate returns void and a Function delegate returns
		' object.
		If Not IsNothing(Type) Then
			result &= Type.ToTargetLanguage
			If Not IsNothing(ArrayDefinition) Then result &= ArrayDefinition.ToTargetLanguage
			result &= " "
		Else
			If IsSub Then
				result &= "void "
			Else
				result &= "object "
			End If
		End If

		result &= Name.ToTargetLanguage & "(" & _
			  a & ");"

		Return result
	End Function

	Public Overrides Sub InsertVBCodeProblems()

		MyBase.InsertVBCodeProblems()

		' Every delegate declaration is reported as a problem. In addition, each untyped argument
		' adds its own Untyped_Argument problem, with that argument's name in the description.
		InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Delegate_Declaration, "")

		For Each arg As ArgumentDefinition In arguments.Contents
			If arg.IsUntyped Then
				InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Argument, arg.Name.Value))
			End If
		Next

	End Sub

End Class
