''' <summary>
''' Handles a declaration line containing the Const keyword. It reuses the shared variable/constant
''' declaration parsing, with ConstToken as the defining token and constant-specific modifier and
''' definition collections. Match accepts any line of at least two tokens that has a Const token
''' anywhere in it. Output writes each definition on its own line, joined by CRLF, and prefixes each
''' with the same translated modifiers plus a space, so "Public Const A = 1, B = 2" yields two
''' separate declarations. When problems are recorded, each definition that lacks a declared type or
''' has an inferred one adds an untyped-constant problem naming that constant.
''' </summary>
Public Class ConstantDeclarationLine
	Inherits VariableConstantDeclarationLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Protected Overrides ReadOnly Property DefiningToken() As Type
		Get
			Return GetType(ConstToken)
		End Get
	End Property


	Public Overrides Function IsConstantDeclarationLine() As Boolean
		Return True
	End Function

	Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
		Return New ModifierTokenCollection(tokens, startIndex, endIndex)
	End Function

	Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
		Dim Definitions As VariableConstantDefinitionCollection
		Definitions = New ConstantDefinitionCollection(line, startIndex, endIndex)
		CreateDefinitionCollection = Definitions
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If u.LogicalTokenCount < 2 Then Return False
			If u.Tokens.AnyTokenIs(GetType(ConstToken)) Then Return True
			Match = False

		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim Definition As ConstantDefinition
		Dim TargetLanguage As New Text.StringBuilder
		Dim ItemNumber As Integer = 0
		Dim Modifiers As String

		Modifiers = Me.Modifiers.ToTargetLanguage
		If Modifiers <> "" Then Modifiers &= " "

		For Each Definition In Me.Definitions.Contents
			ItemNumber += 1
			If ItemNumber > 1 Then TargetLanguage.Append(vbCrLf)
			TargetLanguage.Append(Modifiers)
			TargetLanguage.Append(Definition.ToTargetLanguage)
		Next

		Return TargetLanguage.ToString

	End Function

	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		Dim Definition As ConstantDefinition
		For Each Definition In Me.Definitions.Contents
			If Definition.IsUntyped Or Definition.IsInferredType Then ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Constant, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Constant, Definition.Name.Value))
		Next
	End Sub


End Class
