''' <summary>
''' Abstract root of the converter's object model: a long run of Overridable kind tests for files,
''' projects, lines and tokens, all answering False, plus an empty InsertVBCodeProblems hook and a
''' ToTargetLanguage that returns an empty string. A subclass overrides only the tests that describe
''' it, so a caller classifies any object by asking it, and the override on the runtime class
''' answers. Only IsClassLine, IsTypeLine, IsIdentifierToken and ToTargetLanguage carry Implements
''' clauses, so code holding an IVBConverterObject reaches just these four through the interface.
''' Every test here returns a constant, and no broad test consults a narrower one.
''' </summary>
Public MustInherit Class VBConverterObject : Implements IVBConverterObject

#Region "Constructors"

    ''' <summary>
    ''' Protected on a MustInherit class, so this runs only as the base step of a subclass
    ''' constructor; it sets no state because the class holds none.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Empty hook. Any class that does not override it adds nothing when called, so callers can
    ''' invoke it on every object without first checking its kind, and an override loses nothing by
    ''' skipping MyBase.
    ''' </summary>
    Public Overridable Sub InsertVBCodeProblems()
    End Sub

#End Region

#Region "ReadOnly Properties"

#Region "VBFileProblem"

    ''' <summary>
    ''' The False here is the answer for every class that does not override this test.
    ''' VBConverterIndexedObjectCollection overrides none of these tests, so it answers False to all
    ''' of them.
    ''' </summary>
    Public Overridable Function IsVBFileProblem() As Boolean
        Return False
    End Function

#End Region

#Region "VBProject"

    ''' <summary>
    ''' Kept apart from IsVBFileProblem, so a class overriding one of the two still reports False
    ''' for the other.
    ''' </summary>
    Public Overridable Function IsVBProjectProblem() As Boolean
        Return False
    End Function

#End Region

#Region "VBLine"

    ''' <summary>
    ''' First of the line-kind tests. A class standing for a particular line returns True from its
    ''' own test and inherits False from the rest, so a caller can try one object against kind after
    ''' kind and stop at the first True.
    ''' </summary>
    Public Overridable Function IsAddHandlerLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsAggregateClosureLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns False even for a class that overrides IsNamedAggregateLogicalLine or
    ''' IsAggregateClosureLine; for a named aggregate to count here too, its class must override
    ''' this test as well.
    ''' </summary>
    Public Overridable Function IsAggregateLogicalLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A token test placed among the line tests; region placement has no effect on dispatch, so it
    ''' behaves like every other test here.
    ''' </summary>
    Public Overridable Function IsAssemblyAttributeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssignmentLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsOptionLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsBlankLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCommentLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCObjToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConditionalLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsConditionalConstantLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstantDeclarationLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstructorLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsContinueLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDestructorLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDoLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Independent of IsElseLine and IsElseIfLine further down. Overriding any one of the three
    ''' leaves the other two at False.
    ''' </summary>
    Public Overridable Function IsElseLineAbstract() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndIfLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndClassLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Separate from IsEndRoutineLine just below, which returns its own constant. A class meant to
    ''' satisfy both must override both.
    ''' </summary>
    Public Overridable Function IsEndFunctionOrSubLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndRoutineLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndSelectLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' IsExitAggregateLine, IsExitFunctionLine and IsExitRoutineLine each keep their own False, so
    ''' an exit line answers True only to the tests its class overrides.
    ''' </summary>
    Public Overridable Function IsExitAggregateLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitFunctionLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitRoutineLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsFinallyLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsForLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsLabelLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsSelectLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableConstantInitializerTokenCollection() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Line, token and term problem tests are three distinct answers alongside the file and project
    ''' ones above. An object counts as a line problem only if its class overrides this test
    ''' specifically.
    ''' </summary>
    Public Overridable Function IsVBLineProblem() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBTokenProblem() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBTermProblem() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableConstantDeclarationLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableDeclarationLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsWhileLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsWithLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCaseLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCatchLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Implements IVBConverterObject.IsClassLine, so a caller holding only the interface reaches
    ''' this or a subclass override through it; most other tests need a VBConverterObject reference.
    ''' </summary>
    Public Overridable Function IsClassLine() As Boolean Implements IVBConverterObject.IsClassLine
        Return False
    End Function

    ''' <summary>
    ''' Independent of IsIfThenLine and IsSimpleIfThenLine. A class overriding only this test still
    ''' answers False to IsIfThenLine, because that test's base value is constant.
    ''' </summary>
    Public Overridable Function IsConditionalIfThenLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCustomEventLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsCustomRaiseEventLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsElseIfLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumMemberLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsEventLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsForEachLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' IsFunctionLine, IsSubLine and IsRoutineLineAbstract do not consult one another. A function
    ''' line that should also pass the routine test must override IsRoutineLineAbstract too.
    ''' </summary>
    Public Overridable Function IsFunctionLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsIfThenLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportsLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsInheritsLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsLoopLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Named and unnamed aggregate tests are unlinked in the base. See IsAggregateLogicalLine for
    ''' what that means for subclasses.
    ''' </summary>
    Public Overridable Function IsNamedAggregateLogicalLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsOnErrorGotoLabelLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsRemoveHandlerLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsReturnLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsRoutineCallLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsRoutineLineAbstract() As Boolean
        Return False
    End Function

    Public Overridable Function IsSimpleIfThenLine() As Boolean

        Return False
    End Function

    Public Overridable Function IsElseLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsStructureLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Implements IVBConverterObject.IsTypeLine. Together with IsClassLine, it is one of the two
    ''' line tests reachable through the interface.
    ''' </summary>
    Public Overridable Function IsTypeLine() As Boolean Implements IVBConverterObject.IsTypeLine
        Return False
    End Function

    Public Overridable Function IsPropertyGetLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Stays False when a class overrides only IsPropertyGetLine or IsPropertySetLine, because
    ''' nothing here combines the narrower answers into this one.
    ''' </summary>
    Public Overridable Function IsPropertyGetOrSetLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertySetLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A line test, distinct from the token tests IsOperatorToken, IsOperatorKeywordToken and
    ''' IsOperatorNameToken, each of which keeps its own False.
    ''' </summary>
    Public Overridable Function IsOperatorLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefaultCompilerError() As Boolean
        Return False
    End Function

#End Region

#Region "VBToken"

    ''' <summary>
    ''' Token tests begin here, on the same class as the line tests. A token object therefore
    ''' answers False to every line test, and a line object to every token test, unless its class
    ''' overrides them.
    ''' </summary>
    Public Overridable Function IsAdditionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAdditionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAddHandlerToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAddressOfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAggregateNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAliasToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAndAlsoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAnsiToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArgumentNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayStartToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsArrayToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssemblyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAssignmentToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeStartToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAttributeEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsAutoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBackslashToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBinaryToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBlankToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBooleanValueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBooleanVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsBuiltInFunctionToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Not derived from IsByRefToken or IsByValToken: all three return constants. A ByRef token's
    ''' class must override this test as well for it to answer True.
    ''' </summary>
    Public Overridable Function IsByRefOrByValToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsByRefToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsByValToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCallToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCaseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCatchToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' One of the C-conversion tests (CBool through CType). None of them feeds
    ''' IsTypeConversionToken, which stays False unless it is overridden separately.
    ''' </summary>
    Public Overridable Function IsCBoolToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCByteToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCDateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCDblToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCCharToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCDecToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCharacterToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCharsetModifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCIntToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsClassToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsClassNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCLngToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsColonEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCommaToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCommentToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCompareToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConcatenationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConcatenationEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstantNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsConstToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCSngToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCShortToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCStrToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCustomToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDecimalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDeclareToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefaultToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A separate test from IsDefiningIdentifierToken just below; each returns its own constant, so
    ''' overriding one leaves the other False.
    ''' </summary>
    Public Overridable Function IsDefiningIdentifier() As Boolean
        Return False
    End Function

    Public Overridable Function IsDefiningIdentifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDelegateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDimToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDirectCastToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDivisionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDivisionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsDoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEachToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsElseIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumMemberNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEnumToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEraseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsErrorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEventToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsEventNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExceptionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExplicitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExponentiationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalFunctionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMemberInfo() As Boolean

        Return False
    End Function

    Public Overridable Function IsExternalMethodAliasToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodClauseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodLibToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalMethodNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalModule() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalObject() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalType() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalSubNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsExternalSourceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFalseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFinallyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFloatingPointToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsForToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFriendToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFunctionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsFunctionNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGenericTypeNameToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Distinct from IsGetToken below. The two near names share no logic, so a token answers True
    ''' only to the one its class overrides.
    ''' </summary>
    Public Overridable Function IsGetTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGetToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGoSubToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGotoToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGreaterThanOrEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsGreaterThanToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsHandlesToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsHexToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Independent of IsIdentifierToken. A reference token is an identifier token only if its class
    ''' also overrides that test.
    ''' </summary>
    Public Overridable Function IsIdentifierReferenceToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Implements IVBConverterObject.IsIdentifierToken, the only token test exposed through the
    ''' interface; a subclass override is what interface callers see.
    ''' </summary>
    Public Overridable Function IsIdentifierToken() As Boolean Implements IVBConverterObject.IsIdentifierToken
        Return False
    End Function

    Public Overridable Function IsIfThenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImplementsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportAliasNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsImportTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInformationFunctionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInheritsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceReferenceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInterfaceMemberNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsInToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsNotToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Unrelated to IsNothingToken and IsIsToken, each of which keeps its own False.
    ''' </summary>
    Public Overridable Function IsIsNothingToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIsToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' IsIntegerToken, IsIntegerTypeToken and IsIntegerVariableTypeToken are three separate
    ''' answers; none of them implies another in the base.
    ''' </summary>
    Public Overridable Function IsIntegerToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIntegerTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsIntegerVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsKeywordToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLabelToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLabelIdentifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLeftParenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLeftShiftToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLessThanOrEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLessThanToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLibToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLikeToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Independent of IsLineSplitToken below. A token meant to pass both tests needs two overrides.
    ''' </summary>
    Public Overridable Function IsLineContinuationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLineSplitToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLiteralToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A broad logical-token test that does not look at IsAndToken, IsOrToken, IsNotToken,
    ''' IsXorToken, IsAndAlsoToken or IsOrElseToken. It answers True only where its own class
    ''' overrides it.
    ''' </summary>
    Public Overridable Function IsLogicalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsLoopToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Like IsLogicalToken, this broad test does not ask the specific tests such as IsAdditionToken
    ''' or IsModulusToken. Grouping a new operator under it needs an explicit override.
    ''' </summary>
    Public Overridable Function IsMathematicalOperatorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMeToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' IsModifierToken, IsVisibilityToken and the specific keywords such as IsPublicToken or
    ''' IsSharedToken are unlinked. A Public token answers True to the broader two only through its
    ''' own overrides.
    ''' </summary>
    Public Overridable Function IsModifierToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModuleToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsModulusToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMultiplicationEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMultiplicationToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMustInheritToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMustOverrideToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMyBaseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsMyClassToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNamespaceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNewToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNextToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotEqualToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotInheritableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotOverridableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNothingToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNotToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNumericToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNumericTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsNumericVariableNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsObjectToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOctalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOffToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOnToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Kept apart from IsOperatorKeywordToken and IsOperatorNameToken just below, and from
    ''' IsOperatorLine; each is its own constant False.
    ''' </summary>
    Public Overridable Function IsOperatorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOperatorKeywordToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOperatorNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOptionalToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOptionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOrElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOrToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverloadsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverridableToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsOverridesToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsParamArrayToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsParenthesisToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPartialToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The pound-directive tests (IsPoundConstToken through IsPoundRegionToken) are independent of
    ''' the plain-keyword tests. For example, IsPoundIfToken and IsIfToken, or IsPoundRegionToken
    ''' and IsRegionToken, answer separately.
    ''' </summary>
    Public Overridable Function IsPoundConstToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundEndToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundElseToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundElseIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundExternalSourceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundIfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPoundRegionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPreserveToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPrivateToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPropertyNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsProtectedToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsPublicToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRaiseEventToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsReadOnlyToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsReDimToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRegionToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A broad relational test. Like the other group tests, it does not derive from IsEqualsToken,
    ''' IsLessThanToken or the other comparison tests.
    ''' </summary>
    Public Overridable Function IsRelationalOperatorToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRemToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRemoveHandlerToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsResumeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsReturnToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRightParenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRightShiftToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsRoutineNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSelectToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSetToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShadowsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSharedToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Does not consult IsLeftShiftToken or IsRightShiftToken. A shift token passes this test only
    ''' if its class overrides it.
    ''' </summary>
    Public Overridable Function IsShiftToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShortToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsShortVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSingleToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSpecialCharacterToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStaticToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStepToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStopToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStrictToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Separate from IsConcatenationToken and IsStringToken; none of them derives from another
    ''' here.
    ''' </summary>
    Public Overridable Function IsStringOperator() As Boolean

        Return False
    End Function

    Public Overridable Function IsStringToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStructureNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsStructureToken() As Boolean

        Return False
    End Function

    Public Overridable Function IsSubNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubtractionEqualsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSubtractionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSuperclassReferenceToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsSyncLockToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsThenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsThrowToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Even the most general token test returns a constant False. An object overriding, say,
    ''' IsCommaToken is not a token by this test unless its class overrides this too.
    ''' </summary>
    Public Overridable Function IsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsToToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTrueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTryCastToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTryToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Group test for conversions. The CBool-through-CType tests, DirectCast and TryCast all leave
    ''' it untouched, as described at IsCBoolToken.
    ''' </summary>
    Public Overridable Function IsTypeConversionToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeOfToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUndefinedToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUnicodeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsUntilToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsValueToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableConstantNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariableNameToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVariantToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' VBConverterIndexedObjectCollection does not override this, so an instance of it answers
    ''' False here even though it holds objects.
    ''' </summary>
    Public Overridable Function IsVBConverterObjectCollection() As Boolean
        Return False
    End Function

    Public Overridable Function IsVbCrLfToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' IsVBScriptFile and IsVBScriptProject are independent of each other and of the file and
    ''' project problem tests.
    ''' </summary>
    Public Overridable Function IsVBScriptFile() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBScriptProject() As Boolean
        Return False
    End Function

    Public Overridable Function IsVbTabToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBVariableTypeToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsVisibilityToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWhenToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWhileToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWithEventsToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWithToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsWriteOnlyToken() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The last token test. A new kind follows the same pattern: an Overridable False here plus a
    ''' True override in the class it describes, which leaves every other class answering False.
    ''' </summary>
    Public Overridable Function IsXorToken() As Boolean
        Return False
    End Function

#End Region

#End Region

#Region "ToTargetLanguage Methods"

    ''' <summary>
    ''' Every class without an override converts to an empty string and ignores qualifier. qualifier
    ''' defaults to an empty string, so callers may omit it. VBConverterIndexedObjectCollection
    ''' inherits this, so converting one gives an empty string, not its contents.
    ''' </summary>
    Public Overridable Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String Implements IVBConverterObject.ToTargetLanguage
        Return ""
    End Function

#End Region

End Class
