''' <summary>
''' Abstract base for logical lines that declare a type. It holds the type's default property and
''' any generic parameter list, and finds routines among its child lines by name. Parse makes an
''' unmarked type Public and then reads a generic list from the first left parenthesis on the line.
''' </summary>
Public MustInherit Class TypeLine
	Inherits NamedAggregrateLogicalLine

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Private m_DefaultProperty As PropertyLine
	Public Property DefaultProperty() As PropertyLine
		Get
			Return m_DefaultProperty
		End Get
		Set(ByVal Value As PropertyLine)
			m_DefaultProperty = Value
		End Set
	End Property


	Private _genericTypeDefinitions As GenericTypeDefinitionCollection
	Public Property GenericTypeDefinitions() As GenericTypeDefinitionCollection
		Get
			Return _genericTypeDefinitions
		End Get
		Set(ByVal Value As GenericTypeDefinitionCollection)
			_genericTypeDefinitions = Value
		End Set
	End Property

	Public Overrides Function IsTypeLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' Emits nothing at this level.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return ""
	End Function

	Public Function ChildRoutineNamed(ByVal name As String) As RoutineLineAbstract
		Dim ll As LogicalLine
		Dim rla As RoutineLineAbstract
		Try
			For Each ll In AllLogicalLines.Contents
				If ll.IsRoutineLineAbstract Then
					rla = CType(ll, RoutineLineAbstract)
					' Names are compared case-insensitively by upper-casing both sides, and the
					' first matching routine in line order is returned.
					If rla.Name.Value.ToUpper = name.ToUpper Then Return rla
				End If
			Next
			Return Nothing
		Catch e As Exception
			' Errors go to ModMain.HandleException and are reported as not found.
			ModMain.HandleException(e)
			Return Nothing
		End Try
	End Function

	Public Function ChildRoutineExists(ByVal name As String) As Boolean
		Try
			If ChildRoutineNamed(name) Is Nothing Then
				Return False
			Else
				Return True
			End If
		Catch e As Exception
			ModMain.HandleException(e)
			Return False
		End Try
	End Function

	Protected Overrides Function Parse() As Boolean
		Dim leftParenPos As Integer
		Dim rightParenPos As Integer

		If Not MyBase.Parse Then Return False
		' A type declared with no visibility modifier is made Public.
		If Not Modifiers().IsVisibilitySpecified Then Modifiers().ForcePublic()

		leftParenPos = Me.IndexOfFirstTokenType(GetType(LeftParenToken), 0)
		' A line with no parenthesis has no generic list, and that still counts as a successful
		' parse.
		If leftParenPos = -1 Then
			Return True
		End If
		rightParenPos = 0
		rightParenPos = CType(Tokens.Contents(leftParenPos), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
		If rightParenPos = -1 Then
			Return False
		ElseIf leftParenPos = rightParenPos - 1 Then
			Return True
		Else
			' The range excludes both parentheses; for example, with ( at index 3 and ) at index
			' 6, tokens 4 to 5 form the list.
			Me._genericTypeDefinitions = New GenericTypeDefinitionCollection(Me, leftParenPos + 1, rightParenPos - 1)
			Return True
		End If

	End Function

End Class
