''' <summary>
''' Turns an UndefinedLine into a specific LogicalLine subclass by running tests in a fixed order,
''' and the first one that fits decides the result. Lines inside an enum body are handled first.
''' Attribute, blank and comment lines come next. After that, the uppercased first logical token
''' picks the kind, and for END, EXIT and OPTION the second token decides. Lines the first token
''' cannot settle go through an ordered chain of Match checks. Continue, Using, End Operator, End
''' Using and Operator lines are produced only when the project's IsVS2005 is set. If nothing fits,
''' the original line comes back unchanged, and a CannotClassifyLine conversion event may be raised.
''' </summary>
Public NotInheritable Class LineClassifier
	Inherits Classifier
	''' <summary>
	''' A parameterized read-only property that acts as a function. raiseErrorEvents only controls
	''' the event for an unclassifiable line, and the returned object is the same either way.
	''' </summary>
	Public Shared ReadOnly Property Classify(undefinedLine As UndefinedLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
		Get
			' Concatenating a space before Left(...,1) guarantees a one-character result even for
			' empty text. Directive lines starting with "#" skip this branch, so #Region and #If
			' inside an enum are still classified normally.
			If (Not (IsNothing(undefinedLine.Parent))) AndAlso (undefinedLine.Parent.IsEnumLine()) AndAlso (Left(String.Concat(undefinedLine.Text.Trim, " "), 1) <> "#") Then  ' elements in an Enum are a special case
				If (BlankLine.Match(undefinedLine)) Then
					Return New BlankLine(undefinedLine)
				ElseIf (CommentLine.Match(undefinedLine)) Then
					Return New CommentLine(undefinedLine)
				ElseIf (EndEnumLine.Match(undefinedLine)) Then
					Return New EndEnumLine(undefinedLine)
				Else
					' Every other non-blank, non-comment line in an enum body becomes an
					' EnumMemberLine, with no further checks.
					Return New EnumMemberLine(undefinedLine)
				End If
			End If
			' These three tests run before the first-token dispatch, so blank and comment lines
			' never reach FirstLogicalToken.
			If AttributeLine.Match(undefinedLine) Then
				Return New AttributeLine(undefinedLine)
			ElseIf BlankLine.Match(undefinedLine) Then
				Return New BlankLine(undefinedLine)
			ElseIf CommentLine.Match(undefinedLine) Then
				Return New CommentLine(undefinedLine)
			End If
			' VB Select Case does not fall through. A Case whose inner If rejects the line leaves
			' the Select and continues into the Match chain below, and so does a first token with
			' no Case here.
			Select Case undefinedLine.FirstLogicalToken.Value.ToUpper
				Case "CASE"	: Return New CaseLine(undefinedLine)
				Case "CATCH" : Return New CatchLine(undefinedLine)
				' In a project without IsVS2005, "Continue" is not returned here and is left to
				' the later Match checks.
				Case "CONTINUE"  : If undefinedLine.Project.IsVS2005 Then Return New ContinueLine(undefinedLine)
				' If neither the Sub nor the Function form matches, the Declare line falls through
				' to the later checks, including ExternalMethodLine.
				Case "DECLARE"
					If ExternalSubLine.Match(undefinedLine) Then Return New ExternalSubLine(undefinedLine)
					If ExternalFunctionLine.Match(undefinedLine) Then Return New ExternalFunctionLine(undefinedLine)
				Case "DELEGATE"	: Return New DelegateLine(undefinedLine)
				Case "DIM"			: Return New VariableDeclarationLine(undefinedLine)
				Case "DO"
					' DoLine is tested before WhileLine, so a line accepted by both becomes a
					' DoLine.
					If DoLine.Match(undefinedLine) Then Return New DoLine(undefinedLine)
					If WhileLine.Match(undefinedLine) Then Return New WhileLine(undefinedLine)
				Case "ELSE"		: Return New ElseLine(undefinedLine)
				Case "ELSEIF"		: Return New ElseIfLine(undefinedLine)
				Case "END"
					Dim second As String
					' A bare "End" has one logical token and is the End statement. Otherwise the
					' second token names the block being closed, and an unlisted second token
					' falls through to the Match chain.
					If undefinedLine.LogicalTokenCount = 1 Then Return New EndLine(undefinedLine)
					second = undefinedLine.SecondLogicalToken.Value.ToUpper
					Select Case second
						Case "ADDHANDLER"	: Return New EndAddHandlerLine(undefinedLine)
						Case "CLASS"			: Return New EndClassLine(undefinedLine)
						Case "ENUM"			: Return New EndEnumLine(undefinedLine)
						Case "EVENT"			: Return New EndEventLine(undefinedLine)
						Case "FUNCTION"		: Return New EndFunctionLine(undefinedLine)
						Case "GET"			: Return New EndGetLine(undefinedLine)
						Case "IF"			: Return New EndIfLine(undefinedLine)
						Case "INTERFACE"	: Return New EndInterfaceLine(undefinedLine)
						Case "MODULE"		: Return New EndModuleLine(undefinedLine)
						Case "NAMESPACE"	: Return New EndNamespaceLine(undefinedLine)
						' Like Continue and Using, End Operator is recognised only for IsVS2005
						' projects.
						Case "OPERATOR"	    : If undefinedLine.Project.IsVS2005 Then Return New EndOperatorLine(undefinedLine)
						Case "PROPERTY"	: Return New EndPropertyLine(undefinedLine)
						Case "RAISEEVENT"	: Return New EndRaiseEventLine(undefinedLine)
						Case "REMOVEHANDLER" : Return New EndRemoveHandlerLine(undefinedLine)
						Case "SELECT"		: Return New EndSelectLine(undefinedLine)
						Case "SET"			: Return New EndSetLine(undefinedLine)
						Case "STRUCTURE"	: Return New EndStructureLine(undefinedLine)
						Case "SUB"			: Return New EndSubLine(undefinedLine)
						Case "SYNCLOCK"	: Return New EndSyncLockLine(undefinedLine)
						Case "TRY"			: Return New EndTryLine(undefinedLine)
						Case "USING"	    : If undefinedLine.Project.IsVS2005 Then Return New EndUsingLine(undefinedLine)
						Case "WHILE"		: Return New EndWhileLine(undefinedLine)
						Case "WITH"		: Return New EndWithLine(undefinedLine)
					End Select
				Case "ERASE"		: Return New EraseLine(undefinedLine)
				Case "FOR"
					If ForLine.Match(undefinedLine) Then Return New ForLine(undefinedLine)
					If ForEachLine.Match(undefinedLine) Then Return New ForEachLine(undefinedLine)
				Case "FUNCTION"	: Return New FunctionLine(undefinedLine)
				Case "GET"			: Return New PropertyGetLine(undefinedLine)
				Case "GOTO"		: Return New GotoLine(undefinedLine)
				Case "NEXT" 		: Return New NextLine(undefinedLine)
				Case "EXIT"
					' The second token selects which construct is exited. For example, "Exit Try"
					' gives ExitTryLine, and an unlisted word leaves the Select unresolved.
					Dim second As String = undefinedLine.SecondLogicalToken.Value.ToUpper
					Select Case second
						Case "DO"		: Return New ExitDoLine(undefinedLine)
						Case "FOR"		: Return New ExitForLine(undefinedLine)
						Case "FUNCTION"	: Return New ExitFunctionLine(undefinedLine)
						Case "PROPERTY"	: Return New ExitPropertyLine(undefinedLine)
						Case "SELECT"	: Return New ExitSelectLine(undefinedLine)
						Case "SUB"		: Return New ExitSubLine(undefinedLine)
						Case "TRY"		: Return New ExitTryLine(undefinedLine)
						Case "WHILE"	: Return New ExitWhileLine(undefinedLine)
					End Select
				Case "INHERITS"	: Return New InheritsLine(undefinedLine)
				Case "IMPORTS"		: Return New ImportsLine(undefinedLine)
				Case "REDIM"		: Return New ReDimLine(undefinedLine)
				' Only the On Error Resume Next form is taken here. Any other Resume line
				' continues to the checks below.
				Case "RESUME"		: If OnErrorResumeNextLine.Match(undefinedLine) Then Return New OnErrorResumeNextLine(undefinedLine)
				Case "RETURN"		: Return New ReturnLine(undefinedLine)
				Case "SELECT"		: Return New SelectLine(undefinedLine)
				Case "SET"		    : Return New PropertySetLine(undefinedLine)
				Case "STOP"		: Return New StopLine(undefinedLine)
				Case "TRY"		    : Return New TryLine(undefinedLine)
				Case "OPTION"
					Dim second As String = undefinedLine.SecondLogicalToken.Value.ToUpper
					Select Case second
						Case "STRICT"		: Return New OptionStrictLine(undefinedLine)
						Case "COMPARE"		: Return New OptionCompareLine(undefinedLine)
						Case "EXPLICIT"	: Return New OptionExplicitLine(undefinedLine)
					End Select
				Case "LOOP" 		: Return New LoopLine(undefinedLine)
				Case "WHILE"		: Return New WhileLine(undefinedLine)
				Case "NAMESPACE"	: Return New NamespaceLine(undefinedLine)
				Case "IMPLEMENTS" : Return New ImplementsLine(undefinedLine)
				Case "SYNCLOCK"	: Return New SyncLockLine(undefinedLine)
				Case "WITH"		: Return New WithLine(undefinedLine)
				' Preprocessor directives arrive as a single first token that includes the "#".
				Case "#REGION"    : Return New RegionLine(undefinedLine)
				Case "#END"
					' "#End" closes either a region or a conditional #If. EndRegionLine is tested
					' first.
					If EndRegionLine.Match(undefinedLine) Then Return New EndRegionLine(undefinedLine)
					If ConditionalEndIfLine.Match(undefinedLine) Then Return New ConditionalEndIfLine(undefinedLine)
				Case "#ELSE"      : Return New ConditionalElseLine(undefinedLine)
				Case "#ELSEIF"    : Return New ConditionalElseIfLine(undefinedLine)
				Case "#CONST"     : Return New ConditionalConstantLine(undefinedLine)
				Case "#IF"        : If ConditionalIfThenLine.Match(undefinedLine) Then Return New ConditionalIfThenLine(undefinedLine)
				Case "FINALLY"    : Return New FinallyLine(undefinedLine)
				Case "THROW"      : Return New ThrowLine(undefinedLine)
				Case "USING"      : If undefinedLine.Project.IsVS2005 Then Return New UsingLine(undefinedLine)
			End Select
			' Others

			If CustomAddHandlerLine.Match(undefinedLine) Then
				' This point is reached only when the first token did not decide. Each Custom
				' variant is tested before its plain counterpart, so a line both would accept
				' becomes the Custom kind.
				Return New CustomAddHandlerLine(undefinedLine)
			ElseIf AddHandlerLine.Match(undefinedLine) Then
				Return New AddHandlerLine(undefinedLine)
			ElseIf CustomRemoveHandlerLine.Match(undefinedLine) Then
				Return New CustomRemoveHandlerLine(undefinedLine)
			ElseIf RemoveHandlerLine.Match(undefinedLine) Then
				Return New RemoveHandlerLine(undefinedLine)
			ElseIf CustomRaiseEventLine.Match(undefinedLine) Then
				Return New CustomRaiseEventLine(undefinedLine)
			ElseIf RaiseEventLine.Match(undefinedLine) Then
				Return New RaiseEventLine(undefinedLine)
			ElseIf ConstantDeclarationLine.Match(undefinedLine) Then
				Return New ConstantDeclarationLine(undefinedLine)
			ElseIf IfThenLine.Match(undefinedLine) Then
				Return New IfThenLine(undefinedLine)
			ElseIf ModuleLine.Match(undefinedLine) Then
				Return New ModuleLine(undefinedLine)
			ElseIf ClassLine.Match(undefinedLine) Then
				Return New ClassLine(undefinedLine)
			ElseIf StructureLine.Match(undefinedLine) Then
				Return New StructureLine(undefinedLine)
			ElseIf EnumLine.Match(undefinedLine) Then
				Return New EnumLine(undefinedLine)
			End If
			' The On Error tests are nested. OnErrorLine must match first, then the GoTo forms are
			' tried in order: 0, then -1, then a label. A line that passes OnErrorLine but no
			' inner test carries on to the next checks.
			If OnErrorLine.Match(undefinedLine) Then
				If OnErrorGotoLine.Match(undefinedLine) Then
					If OnErrorGotoZeroLine.Match(undefinedLine) Then
						Return New OnErrorGotoZeroLine(undefinedLine)
					ElseIf OnErrorGotoMinusOneLine.Match(undefinedLine) Then
						Return New OnErrorGotoMinusOneLine(undefinedLine)
					ElseIf OnErrorGotoLabelLine.Match(undefinedLine) Then
						Return New OnErrorGotoLabelLine(undefinedLine)
					End If
				ElseIf OnErrorResumeNextLine.Match(undefinedLine) Then
					Return New OnErrorResumeNextLine(undefinedLine)
				End If
			End If
			' ExternalMethodLine acts as a gate before the Sub and Function forms are told apart.
			If ExternalMethodLine.Match(undefinedLine) Then
				If ExternalSubLine.Match(undefinedLine) Then Return New ExternalSubLine(undefinedLine)
				If ExternalFunctionLine.Match(undefinedLine) Then Return New ExternalFunctionLine(undefinedLine)
			End If
			' Order matters in this chain: Constructor and Destructor are checked before Sub.
			' VariableDeclarationLine, AssignmentLine and RoutineCallLine come last as the
			' broadest patterns.
			If DelegateLine.Match(undefinedLine) Then
				Return New DelegateLine(undefinedLine)
			ElseIf ConstructorLine.Match(undefinedLine) Then
				Return New ConstructorLine(undefinedLine)
			ElseIf DestructorLine.Match(undefinedLine) Then
				Return New DestructorLine(undefinedLine)
			ElseIf SubLine.Match(undefinedLine) Then
				Return New SubLine(undefinedLine)
			ElseIf FunctionLine.Match(undefinedLine) Then
				Return New FunctionLine(undefinedLine)
			ElseIf undefinedLine.Project.IsVS2005 AndAlso OperatorLine.Match(undefinedLine) Then
				Return New OperatorLine(undefinedLine)
			ElseIf PropertyLine.Match(undefinedLine) Then
				Return New PropertyLine(undefinedLine)
			ElseIf PropertyGetLine.Match(undefinedLine) Then
				Return New PropertyGetLine(undefinedLine)
			ElseIf PropertySetLine.Match(undefinedLine) Then
				Return New PropertySetLine(undefinedLine)
			ElseIf InterfaceLine.Match(undefinedLine) Then
				Return New InterfaceLine(undefinedLine)
			ElseIf LabelLine.Match(undefinedLine) Then
				Return New LabelLine(undefinedLine)
			ElseIf CustomEventLine.Match(undefinedLine) Then
				Return New CustomEventLine(undefinedLine)
			ElseIf EventLine.Match(undefinedLine) Then
				Return New EventLine(undefinedLine)
			ElseIf VariableDeclarationLine.Match(undefinedLine) Then
				Return New VariableDeclarationLine(undefinedLine)
			ElseIf AssignmentLine.Match(undefinedLine) Then
				Return New AssignmentLine(undefinedLine)
			ElseIf RoutineCallLine.Match(undefinedLine) Then
				Return New RoutineCallLine(undefinedLine)
			Else
				' Fallback for lines that no Match accepted. A line ending in ")", such as
				' "DoWork(a, b)", is still taken as a routine call. LastLogicalToken may be
				' Nothing, so it is checked first.
				Dim ptok As Token = undefinedLine.LastLogicalToken
				If Not IsNothing(ptok) Then
					If ptok.IsRightParenToken Then
						Return New RoutineCallLine(undefinedLine)
					End If
				End If
				If raiseErrorEvents Then
					' The event carries the line and its raw text so the project can report the
					' failure.
					undefinedLine.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " & undefinedLine.Text)
				End If
				' The input object itself is returned, so callers can tell an unclassified line
				' because it is still an UndefinedLine.
				Return undefinedLine
			End If
		End Get
	End Property
End Class
