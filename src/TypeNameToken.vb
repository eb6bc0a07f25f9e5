''' <summary>
''' Reference to a type by name. Every instance adds itself to the project's TypeNameTokens
''' collection when it is built, and its output and term resolution both go through the definition
''' it refers to.
''' </summary>
Public Class TypeNameToken
	Inherits IdentifierReferenceToken

	Public Sub New()
		MyBase.New()
		Project.TypeNameTokens.Add(Me)
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		Project.TypeNameTokens.Add(Me)
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
		Project.TypeNameTokens.Add(Me)
	End Sub

	Public Overrides Function IsTypeNameToken() As Boolean
		Return True
	End Function

	Public Overrides Function IsTypeReference() As Boolean
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String = MyBase.ToTargetLanguage
		' A name starting with TargetSpecialChar is emitted without that first character and skips
		' the J# mapping below.
		If (Left(s, 1) = TargetSpecialChar) Then Return Right(s, s.Length - 1)

		' For J#, Thread, Exception, ArithmeticException and Decimal are written with their full
		' System names, and an enum type is written as int.
		If (TargetLanguage = ModMain.TargetLanguageType.JSharp) Then
			If (Not Definition Is Nothing) Then
				If (Definition.FullName = "System.Threading.Thread" OrElse Definition.FullName = "System.Exception" OrElse Definition.FullName = "System.ArithmeticException") Then
					Return Definition.FullName
				ElseIf (Definition.FullName = "System.Decimal") Then
					Return Definition.FullName
				End If
			End If
			Try
				If Not Definition Is Nothing Then
					' When Definition is not an EnumNameToken, CType throws, and the catch leaves
					' s to be returned unchanged.
					Dim et As EnumNameToken = CType(Definition, EnumNameToken)
					If Not et Is Nothing Then
						Return "int"
					End If
				End If
			Catch ex As Exception
				' ignore
			End Try
		End If

		Return (s)
	End Function

	Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
		Get
			' this prevents a crash when two Classes try to inherit from each other

			If (IsNothing(Definition)) Then Return False
			' A name that resolves to a constructor's Sub resolves instead through the name of the
			' type that contains that constructor.
			If Not Definition Is Nothing AndAlso Definition.IsSubNameToken Then
				Dim snt As SubNameToken = CType(Definition, SubNameToken)
				If snt.LogicalLine().IsConstructorLine Then
					Dim tl As TypeLine = snt.LogicalLine().ContainingTypeLine
					Return tl.Name.ResolveTerm(term, identifier, False)
				End If
			End If


			' Protected members are passed as excluded here, whatever includeProtected says.
			Return (Definition.ResolveTerm(term, identifier, False))
		End Get
	End Property


	Public Overrides Function IsTypeWithDefaultProperty() As Boolean
		Dim t As IIdentifierDefinition
		t = MyBase.Type
		If IsNothing(t) Then Return False
		' A type that is its own Type returns False rather than asking itself again.
		If (t Is Me) Then Return False
		Return (t.IsTypeWithDefaultProperty)
	End Function
End Class
