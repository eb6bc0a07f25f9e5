''' <summary>
''' Represents one constant in a Const declaration, built by the shared definition parser with
''' constant name and value types. Its name sits at the start of its range, and a value is required.
''' Output is attributes, then a const keyword chosen by whether the line is inside a routine, then
''' a type, any array part, the name, an optional " = value" and a semicolon. The type comes from
''' the declared type with square brackets removed. Without a declared type, it is guessed from the
''' first character of the value's output: a double quote gives string, a single quote gives char, a
''' digit gives long, and anything else gives no type. So "Const X = 5" is written as a long.
''' </summary>
Public Class ConstantDefinition
	Inherits VariableConstantDefinition

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(line, startIndex, endIndex)
	End Sub

	Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
		Return New ConstantNameToken(t)
	End Function

	Protected Overloads Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
		Return New ConstantExpressionTokenCollection(tokens, startIndex, endIndex)
	End Function

	Protected Overloads Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
		Return New ConstantExpressionTokenCollection
	End Function

	Protected Overrides ReadOnly Property GetNameIndex() As Integer
		Get
			Return StartIndex
		End Get
	End Property

	Protected Overrides ReadOnly Property ValueRequired() As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim TargetLanguage As New Text.StringBuilder

		If Not IsNothing(Attributes) Then TargetLanguage.Append(CType(Attributes, TokenCollection).ToTargetLanguage)

		If Line.ContainingRoutineLine Is Nothing Then
			TargetLanguage.Append(ModJSharp.TargetConstKeyword & " ")
		Else
			TargetLanguage.Append(ModJSharp.TargetLocalConstKeyword & " ")
		End If

		If Not IsNothing(Me.Type) Then
			TargetLanguage.Append(Replace(Replace(CType(Me.Type, IVBConverterObject).ToTargetLanguage, "[", ""), "]", ""))
		ElseIf Not IsNothing(Value) Then
			Dim FirstCharacter As String = Left(Value.ToTargetLanguage, 1)
			If FirstCharacter = """" Then
				TargetLanguage.Append("string")
			ElseIf FirstCharacter = "'" Then
				TargetLanguage.Append("char")
			ElseIf IsNumeric(Left(Value.ToTargetLanguage, 1)) Then
				TargetLanguage.Append("long")
			End If
		End If

		If Not IsNothing(ArrayDefinition) Then TargetLanguage.Append(ArrayDefinition.ToTargetLanguage)

		TargetLanguage.Append(" ")
		TargetLanguage.Append(CType(Name, IdentifierToken).ToTargetLanguage)

		If Not IsNothing(Value) Then
			TargetLanguage.Append(" = ")
			TargetLanguage.Append(Value.ToTargetLanguage)
		End If

		TargetLanguage.Append(";")

		Return TargetLanguage.ToString

	End Function

End Class
