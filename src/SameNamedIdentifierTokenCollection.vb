''' <summary>
''' Tokens that share one name. ResolveTerm decides which of them a term refers to and records it as
''' the term's Definition.
''' </summary>
Public NotInheritable Class SameNamedIdentifierTokenCollection
	Inherits TokenCollection
	' This will never be used for Token References
	' Returns the first instance of something that matches the term.
	' At this point, there is no way to resolve the Term
	' This generally happens late in the algorithm where no other choice is possible such as the results of an invocation, or a reference to a method or event.
	' It can also be used for the CallingArguments of an invocaiton.
	'   MyClass.Cardinal.Foo
	'       ^ResolveTerm -- resolves to the Cardinal or the declaration or the assignment or a method argument, depending on the context.
	' ooops.  The method arguments of an assignment get resolved in the assignment process.
	' The method arguments of a generic invocation or the references to a method/event are seperate TokenCollections, but will have the
	' same index and the method call or method/event reference will be in the same position.
	' IE:  the first token in the reference-token-collection will be the method or event
	Default Public ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
		Get
			' An empty collection never resolves a term.
			If Me.ContentsCount = 0 Then Return False
			Dim bestMatch As IIdentifierDefinition = Nothing
			Dim lineNumber As Integer
			Dim declarations As String()
			Dim variableToken As VariableNameToken
			Dim foundId As SameNamedMethods
			If Me.AllDefinitionsVariables Then
				lineNumber = term.LogicalLine.LineNumber
				Dim bestLocalMatch As VariableNameToken = Nothing
				For Each variableToken In Me.Contents
					If variableToken.File.ID = term.LogicalLine.File.ID Then
						If variableToken.LogicalLine.LineNumber <= lineNumber Then
							' if we really can set this term to the definition of this token.
							If term.CanAssignDefinition(variableToken) Then
								If bestLocalMatch Is Nothing Then
									bestLocalMatch = variableToken
								ElseIf Not bestLocalMatch Is Nothing Then
									' Using <= means that among declarations on the same line, the
									' later one in Contents wins.
									If bestLocalMatch.LogicalLine.LineNumber <= variableToken.LogicalLine.LineNumber Then
										bestLocalMatch = variableToken
									End If
								End If
							End If
						End If
					End If
				Next variableToken
				If Not bestLocalMatch Is Nothing Then
					term.Definition = bestLocalMatch
					term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
					Return True
				End If
			End If
			' if this refers to a method or event, then find the parameters and if there is a type with the same name as the term, choose that.
			Dim tokenBeforeIdentifierReference As Token
			If term.IsLastTerm Then
				If term.Token.IsIdentifierReferenceToken Then
					tokenBeforeIdentifierReference = term.Token.PrevLogicalToken
					' After AddressOf, the first definition is taken with no argument matching.
					If Not tokenBeforeIdentifierReference Is Nothing AndAlso tokenBeforeIdentifierReference.IsAddressOfToken Then
						bestMatch = Me.Contents(0)
					Else
						foundId = New SameNamedMethods
						foundId.Add(Me)
						bestMatch = foundId.BestMatchForArguments(DirectCast(term.Token, IdentifierReferenceToken).CallingArguments)
						' When no overload scores above zero, the term stays unresolved.
						If IsNothing(bestMatch) Then Return False
					End If
				End If
				' Names ending in "EventHandler" report success without setting Definition.
				If term.Term Like "*EventHandler" Then Return True
				If term.Token.IsTypeNameToken Then
					' A type-name term binds only to a definition that is not a routine, variable
					' or argument.
					If Not bestMatch.IsRoutineNameToken AndAlso Not bestMatch.IsVariableNameToken AndAlso Not bestMatch.IsArgumentNameToken Then
						If term.CanAssignDefinition(bestMatch) Then
							term.Definition = bestMatch
							term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
							Return True
						End If
					End If
				Else
					If term.CanAssignDefinition(bestMatch) Then
						term.Definition = bestMatch
						term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
						Return True
					End If
				End If
			End If

			' The next block of code is an attempt to differentiate overloaded methods with identical numbers of arguments but with different typenames
			' in the arguments.  That is, choose Foo(ByVal x as Integer) over Foo(ByVal y as String) when used as the invocation "q = Foo(45)"
			declarations = term.Token.FullName.Split("."c)
			Dim candidate As IIdentifierDefinition
			Dim bestScoringMatch As IIdentifierDefinition = Nothing
			' Starting at -1 lets a candidate with no matching leading segments still be chosen.
			Dim bestScore As Integer = -1
			Dim lastMatchScore As Integer
			For Each candidate In Me.Contents
				' Only candidates that accept zero arguments are considered here.
				If candidate.Arguments.CompatibleWithCount(0) Then
					If term.CanAssignDefinition(candidate) Then
						' Counts matching leading segments, ignoring case, e.g. "Ns.A.Foo" against
						' "ns.a.Bar" scores 2. On a tie the earlier candidate is kept.
						lastMatchScore = Me.NbrMatchingTerms(declarations, candidate.FullName.Split("."c))
						If lastMatchScore > bestScore Then
							bestScore = lastMatchScore
							bestScoringMatch = candidate
						End If
					End If
				End If
			Next candidate
			'             End of attempt to differentiate on argument types
			If Not IsNothing(bestScoringMatch) Then
				term.Definition = bestScoringMatch
				term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
				Return True
			Else
				For Each candidate In Me.Contents
					If candidate.Arguments.CompatibleWithCount(0) Then
						If term.CanAssignDefinition(candidate) Then
							term.Definition = candidate
							term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
							Return True
						End If
					End If
				Next candidate
				Return False
			End If
		End Get
	End Property

	Private Function NbrMatchingTerms(ByVal first() As String, ByVal second() As String) As Integer
		Dim nbrMatch As Integer = 0
		Dim v As Integer
		' Compares up to the shorter array and stops at the first mismatch.
		For v = 0 To System.Math.Min(first.Length - 1, second.Length - 1)
			If first(v).ToUpper = second(v).ToUpper Then
				nbrMatch = nbrMatch + 1
			Else
				Return nbrMatch
			End If
		Next
		Return nbrMatch
	End Function

	' return true if all of the items in the collection are variable
	Private Function AllDefinitionsVariables() As Boolean
		' Returns True for an empty collection, but ResolveTerm has already returned False by
		' then.
		Dim definitionToken As Token
		For Each definitionToken In Me.Contents
			If Not definitionToken.IsVariableNameToken Then Return False
		Next
		Return True
	End Function


End Class 'SameNamedIdentifierTokenCollection
