' Recognizes a Sub line whose name is New and writes it as a target-language constructor named
' after the enclosing type. It walks up Parent lines to the nearest type line to get that name,
' and returns empty output when there is none. For a class, the class line's field initialization
' code goes at the start of the body. A constructor call on the next significant line is also
' used: in C# it becomes a base or this initializer, and in J# it is copied into the body ahead of
' the initialization code. Output stops after the opening brace.
Option Strict On
Option Explicit On

Public NotInheritable Class ConstructorLine
	Inherits SubLine


	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsConstructorLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If SubLine.Match(u) Then
				' The token right after Sub decides the match, so "Public Sub New(ByVal x As
				' Integer)" is a constructor once SubLine.Match has accepted it.
				Dim Token As Token = CType(u, LogicalLine).Tokens.Token(u(GetType(SubToken)) + 1)
				If Token.IsNewToken Then Return True
			End If
			Return False

		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Dim Arguments As String = ""
		If Not (Me.Arguments Is Nothing) Then Arguments = CType(Me.Arguments, VBConverterObjectCollection).ToTargetLanguage

		Dim BaseConstructorCall As String
		Dim ClassName As String

		Dim Parent As LogicalLine = Me.Parent
		If IsNothing(Parent) Then Return ""

		BaseConstructorCall = ""

		While Not IsNothing(Parent) AndAlso Not Parent.IsTypeLine
			Parent = Parent.Parent
		End While

		If IsNothing(Parent) Then Return ""

		ClassName = CType(CType(Parent, TypeLine).Name, IdentifierToken).ToTargetLanguage

		Dim line As ClassLine
		Dim InitializationCode As String = ""
		If Parent.IsClassLine Then
			line = CType(Parent, ClassLine)
			InitializationCode = line.ClassVariableInitializationToTargetLanguage
			If TargetLanguage = ModMain.TargetLanguageType.CSharp AndAlso NextSigificantLine.IsRoutineCallLine Then
				Dim RoutineCall As RoutineCallLine
				Dim NextLine As String
				Dim SubName As String
				Dim Position As Integer
				RoutineCall = CType(NextSigificantLine, RoutineCallLine)
				If RoutineCall.IsConstructorCall Then
					NextLine = RoutineCall.ToTargetLanguage
					SubName = RoutineCall.RoutineName.ToUpper
					' The call text is cut at its first semicolon and then taken from its first
					' parenthesis on, so text such as "X(a, b);" leaves "(a, b)".
					NextLine = Trim(Left(NextLine, InStr(NextLine, ";") - 1))
					Position = InStr(NextLine, "(")
					If Position > 0 Then

						NextLine = Mid(NextLine, Position)
						' An empty argument list adds no initializer for the base constructor,
						' whose call is implicit, but gives " : this()" for another constructor of
						' the same class.
						If NextLine.ToUpper = "()" Then
							If SubName <> "MYBASE.NEW" Then
								BaseConstructorCall = " : this()"
							End If
						Else
							If SubName = "MYBASE.NEW" Then
								BaseConstructorCall = " : base" & NextLine
							Else
								BaseConstructorCall = " : this" & NextLine
							End If
						End If

					End If
				End If
			End If
		End If

		If Not Modifiers.IsVisibilitySpecified AndAlso Not Modifiers.IsShared Then Modifiers.ForcePublic()
		ToTargetLanguage = Modifiers.ToTargetLanguage & " " & ClassName & "(" & Arguments & ")" & BaseConstructorCall & vbCrLf & "{"
		If InitializationCode.Length > 0 Then
			' In J# the constructor call is copied only when there is initialization code, and it
			' is placed before that code.
			If TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso NextSigificantLine.IsRoutineCallLine Then
				Dim Constructor As RoutineCallLine
				Constructor = CType(NextSigificantLine, RoutineCallLine)
				If Constructor.IsConstructorCall Then
					ToTargetLanguage &= vbCrLf & Constructor.ToTargetLanguage
				End If
			End If
			ToTargetLanguage &= vbCrLf & InitializationCode
		End If

	End Function

End Class
