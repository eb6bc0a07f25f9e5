''' <summary>
''' Base for identifier tokens that declare a name. When built from a token or from a line position,
''' it registers itself in the symbol list of its scope and in the project's list of all
''' identifiers. The scope is found by walking up the chain of parent aggregate lines, with the
''' file's identifier list as the fallback.
''' </summary>
Public MustInherit Class DefiningIdentifierToken
	Inherits IdentifierToken

	Protected Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Only this copy constructor prefixes target reserved words with TargetSpecialChar. The
	''' position-based constructor registers the name without renaming it, and the string
	''' constructor does neither.
	''' </summary>
	Protected Sub New(ByVal t As Token)
		MyBase.New(t)
		RenameIfTargetReservedWord()
		PopulateSymbolDictionaries()
	End Sub

	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
		PopulateSymbolDictionaries()
	End Sub

	Protected Sub New(ByVal s As String)
		MyBase.New(s)
	End Sub

	Protected Overridable Sub RenameIfTargetReservedWord()
		If IsTargetLanguageReservedWord() Then Value = TargetSpecialChar & Value
	End Sub

	Public Function IsTargetLanguageReservedWord() As Boolean
		Try
			Return ModMain.IsTargetLanguageReserveWord(Value)

		Catch ex As Exception
			HandleException(ex)
			Return False

		End Try
	End Function


	Public Sub RenameToken()
		LastTerm.RenameTerm()
	End Sub

	''' <summary>
	''' The comparison is case-sensitive because ic is False. It checks against the containing
	''' type's name, or against the module's name when there is no containing type, and gives False
	''' when there is neither.
	''' </summary>
	Public Function SameNameAsEnclosingType() As Boolean

		Try
			Dim ic As Boolean = False
			If LogicalLine.ContainingTypeLine Is Nothing Then
				If LogicalLine.ContainingModuleLine Is Nothing Then Return False
				If String.Compare(Value, LogicalLine.ContainingModuleLine.Name.Value, ic) = 0 Then Return True
				Return False
			End If

			If String.Compare(Value, LogicalLine.ContainingTypeLine.Name.Value, ic) = 0 Then Return True
			Return False

		Catch ex As Exception
			HandleException(ex)
			Return False

		End Try

	End Function

	Private Sub PopulateSymbolDictionaries()

		' A variable or constant name declared on an aggregate line goes into that line's own
		' list. Any other name goes to the nearest ancestor whose ShouldContainIdentifiers is
		' True, or to the file if there is no such ancestor.
		If LogicalLine.IsAggregateLogicalLine() AndAlso IsVariableConstantNameToken() Then
			CType(LogicalLine, AggregateLogicalLine).Identifiers.Add(Me)
		Else
			If IsNothing(LogicalLine.Parent) Then
				LogicalLine.File.Identifiers.Add(Me)
			Else
				Dim aggregateLogicalLine As AggregateLogicalLine = LogicalLine.Parent
				Do Until aggregateLogicalLine.ShouldContainIdentifiers
					aggregateLogicalLine = aggregateLogicalLine.Parent
					If IsNothing(aggregateLogicalLine) Then Exit Do
				Loop
				If IsNothing(aggregateLogicalLine) Then
					LogicalLine.File.Identifiers.Add(Me)
				Else
					aggregateLogicalLine.Identifiers.Add(Me)
				End If
			End If
		End If

		If IsNothing(Project) Then Exit Sub

		Project.AllIdentifiers.Add(Me)

	End Sub

	Public Overrides Function IsDefiningIdentifierToken() As Boolean
		Return True
	End Function

	Public Overrides Function SystemType() As System.Type
		' An identifier with no type reports Object as its system type.
		If Type Is Nothing Then Return GetType(Object)
		Return Type.SystemType
	End Function

End Class
