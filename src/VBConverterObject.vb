''' <summary>
''' Root of the parsed element types. Every predicate here answers False, so a subclass answers
''' True only for the kinds it overrides. Nothing in this class keeps related predicates
''' consistent with each other or stops one object from answering True to several of them.
''' </summary>
Public MustInherit Class VBConverterObject : Implements IVBConverterObject

#Region "Constructors"

    ''' <summary>
    ''' This constructor is Protected on a MustInherit class, so instances only come from
    ''' subclasses.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' This is a no-op by default, so an element whose class does not override it records no
    ''' problems when called.
    ''' </summary>
    Public Overridable Sub InsertVBCodeProblems()
    End Sub

#End Region

#Region "ReadOnly Properties"

#Region "VBFileProblem"

    ''' <summary>
    ''' The problem predicates for file, project, line, token and term are separate False
    ''' defaults. A problem type has to override the one for its own level.
    ''' </summary>
    Public Overridable Function IsVBFileProblem() As Boolean
        Return False
    End Function

#End Region

#Region "VBProject"

    Public Overridable Function IsVBProjectProblem() As Boolean
        Return False
    End Function

#End Region

#Region "VBLine"

    ''' <summary>
    ''' Line predicates. Each one is a plain False default, so a new line kind has to override
    ''' its matching predicate. Any kind that no class overrides always tests False.
    ''' </summary>
    Public Overridable Function IsAddHandlerLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsAggregateClosureLine, IsAggregateLogicalLine and IsNamedAggregateLogicalLine are not
    ''' derived from one another here. A type that should answer True to more than one of them
    ''' must override each.
    ''' </summary>
    Public Overridable Function IsAggregateClosureLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAggregateLogicalLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' Predicates in this region with token or collection names default to False in the same
    ''' way as the line ones.
    ''' </summary>
    Public Overridable Function IsAssemblyAttributeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAssignmentLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAttributeLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOptionLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBlankLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCommentLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCObjToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConditionalLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConditionalConstantLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConstantDeclarationLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConstructorLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsContinueLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDestructorLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDoLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsElseLineAbstract is not built from IsElseLine or IsElseIfLine. Each stays False until
    ''' it is overridden on its own.
    ''' </summary>
    Public Overridable Function IsElseLineAbstract() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEndIfLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEndClassLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsEndRoutineLine and IsEndFunctionOrSubLine are separate defaults, as are
    ''' IsExitRoutineLine and IsExitFunctionLine. Overriding one member of a pair leaves the
    ''' other False.
    ''' </summary>
    Public Overridable Function IsEndFunctionOrSubLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEndRoutineLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEndSelectLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExitAggregateLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExitFunctionLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExitRoutineLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFinallyLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsForLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLabelLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSelectLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariableConstantInitializerTokenCollection() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' The line, token and term problem predicates do not imply one another or IsVBFileProblem.
    ''' </summary>
    Public Overridable Function IsVBLineProblem() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVBTokenProblem() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVBTermProblem() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariableConstantDeclarationLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariableDeclarationLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWhileLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWithLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCaseLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCatchLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' Only IsClassLine, IsTypeLine and IsIdentifierToken are bound to IVBConverterObject. The
    ''' other predicates can be reached only through a VBConverterObject reference. Because this
    ''' method is Overridable, a call through the interface runs the subclass override.
    ''' </summary>
    Public Overridable Function IsClassLine() As Boolean Implements IVBConverterObject.IsClassLine
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsIfThenLine is not computed from IsSimpleIfThenLine or IsConditionalIfThenLine. A
    ''' subclass that overrides any of them must keep the others in step itself.
    ''' </summary>
    Public Overridable Function IsConditionalIfThenLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCustomEventLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCustomRaiseEventLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDelegateLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsElseIfLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEnumLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEnumMemberLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEventLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsForEachLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFunctionLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIfThenLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsImportsLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInheritsLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInterfaceLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLoopLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsModuleLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNamespaceLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNamedAggregateLogicalLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOnErrorGotoLabelLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRemoveHandlerLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsReturnLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRoutineCallLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsRoutineLineAbstract does not consult IsFunctionLine, IsSubLine, IsPropertyLine or
    ''' IsOperatorLine. A routine kind that should answer True to both the general and the
    ''' specific predicate must override both.
    ''' </summary>
    Public Overridable Function IsRoutineLineAbstract() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSimpleIfThenLine() As Boolean

        Return False
    End Function

    Public Overridable Function IsElseLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStructureLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSubLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' This is the second interface-bound predicate, dispatched to subclass overrides in the
    ''' same way as IsClassLine.
    ''' </summary>
    Public Overridable Function IsTypeLine() As Boolean Implements IVBConverterObject.IsTypeLine
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPropertyGetLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' In the base, IsPropertyGetOrSetLine is not the Or of IsPropertyGetLine and
    ''' IsPropertySetLine. A get or set line class has to override it as well as its own
    ''' predicate.
    ''' </summary>
    Public Overridable Function IsPropertyGetOrSetLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPropertyLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPropertySetLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOperatorLine() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDefaultCompilerError() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

#End Region

#Region "VBToken"

    ''' <summary>
    ''' Token predicates. Category checks such as IsMathematicalOperatorToken,
    ''' IsRelationalOperatorToken, IsLogicalToken, IsKeywordToken and IsToken are separate
    ''' defaults, not computed from the specific checks. A token class has to override every
    ''' category it belongs to.
    ''' </summary>
    Public Overridable Function IsAdditionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' The compound assignment predicates are independent of the plain operator predicates and
    ''' of IsAssignmentToken. This covers AdditionEquals, ConcatenationEquals, DivisionEquals,
    ''' MultiplicationEquals, SubtractionEquals and ColonEquals.
    ''' </summary>
    Public Overridable Function IsAdditionEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAddHandlerToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAddressOfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAggregateNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAliasToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAndAlsoToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAndToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAnsiToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsArgumentNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsArrayEndToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsArrayStartToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsArrayToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAssemblyToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAssignmentToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAttributeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAttributeStartToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAttributeEndToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsAutoToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBackslashToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBinaryToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBlankToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBooleanValueToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBooleanVariableTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsBuiltInFunctionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsByRefOrByValToken is not derived from IsByRefToken or IsByValToken, so both the pair
    ''' check and the specific check need overriding.
    ''' </summary>
    Public Overridable Function IsByRefOrByValToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsByRefToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsByValToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCallToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCaseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCatchToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' The C-prefixed conversion predicates, IsCTypeToken, IsDirectCastToken and IsTryCastToken
    ''' are separate from IsTypeConversionToken. If both the specific and the category check
    ''' should hold, the class overrides both.
    ''' </summary>
    Public Overridable Function IsCBoolToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCByteToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCDateToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCDblToken() As Boolean
        Return False
    End Function

    Public Overridable Function IsCCharToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCDecToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCharacterToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsCharsetModifierToken is independent of IsAnsiToken, IsUnicodeToken and IsAutoToken.
    ''' </summary>
    Public Overridable Function IsCharsetModifierToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCIntToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsClassToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsClassNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCLngToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsColonEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCommaToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCommentToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCompareToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConcatenationToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConcatenationEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConstantNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsConstToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCSngToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCShortToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCStrToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsCustomToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDateToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDecimalToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDeclareToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDefaultToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsDefiningIdentifier and IsDefiningIdentifierToken are two distinct overridable members,
    ''' and overriding one does not change the other.
    ''' </summary>
    Public Overridable Function IsDefiningIdentifier() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDefiningIdentifierToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDelegateNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDelegateToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDimToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDirectCastToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDivisionEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDivisionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsDoToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEachToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsElseIfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsElseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEndToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEnumMemberNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEnumNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEnumToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEraseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsErrorToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEventToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsEventNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExceptionNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExitToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExplicitToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExponentiationToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalFunctionNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsExternalMemberInfo, IsExternalModule, IsExternalObject and IsExternalType have no
    ''' Token suffix, but they default to False like the rest.
    ''' </summary>
    Public Overridable Function IsExternalMemberInfo() As Boolean

        Return False
    End Function

    Public Overridable Function IsExternalMethodAliasToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalMethodClauseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalMethodLibToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalMethodNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalModule() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalObject() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalType() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalSubNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsExternalSourceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFalseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFinallyToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFloatingPointToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsForToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFriendToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFunctionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsFunctionNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGenericTypeNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGetTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGetToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGoSubToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGotoToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGreaterThanOrEqualToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsGreaterThanToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsHandlesToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsHexToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIdentifierReferenceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' This is the third interface-bound predicate, and an interface call reaches the subclass
    ''' override because the method is Overridable.
    ''' </summary>
    Public Overridable Function IsIdentifierToken() As Boolean Implements IVBConverterObject.IsIdentifierToken
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIfThenToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsImplementsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsImportAliasNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsImportsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsImportTypeNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInformationFunctionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInheritsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInterfaceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInterfaceNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInterfaceReferenceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInterfaceMemberNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsInToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsIsEqualToken is separate from IsIsToken and IsEqualsToken, and IsIsNotToken is
    ''' separate from IsIsToken and IsNotToken.
    ''' </summary>
    Public Overridable Function IsIsEqualToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIsNotToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIsNothingToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsIntegerToken, IsIntegerTypeToken and IsIntegerVariableTypeToken are three independent
    ''' defaults.
    ''' </summary>
    Public Overridable Function IsIntegerToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIntegerTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsIntegerVariableTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsKeywordToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLabelToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLabelIdentifierToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsParenthesisToken is independent of IsLeftParenToken and IsRightParenToken.
    ''' </summary>
    Public Overridable Function IsLeftParenToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsShiftToken is independent of IsLeftShiftToken and IsRightShiftToken.
    ''' </summary>
    Public Overridable Function IsLeftShiftToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLessThanOrEqualToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLessThanToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLibToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLikeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLineContinuationToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLineSplitToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsLiteralToken is not computed from the literal-kind predicates. These include
    ''' IsStringToken, IsNumericToken, IsHexToken, IsOctalToken, IsTrueToken and IsFalseToken.
    ''' </summary>
    Public Overridable Function IsLiteralToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLogicalToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsLoopToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMathematicalOperatorToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsModifierToken does not consult IsVisibilityToken or any specific modifier predicate
    ''' such as IsSharedToken or IsOverridesToken.
    ''' </summary>
    Public Overridable Function IsModifierToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsModuleNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsModuleToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsModulusToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMultiplicationEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMultiplicationToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMustInheritToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMustOverrideToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMyBaseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsMyClassToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNamespaceNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNamespaceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNewToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNextToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNotEqualToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNotInheritableToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNotOverridableToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNothingToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNotToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsNumericToken is independent of IsFloatingPointToken, IsIntegerToken, IsDecimalToken,
    ''' IsShortToken and IsSingleToken.
    ''' </summary>
    Public Overridable Function IsNumericToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNumericTypeNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsNumericVariableNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsObjectToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOctalToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOffToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOnToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOperatorToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOperatorKeywordToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOperatorNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOptionalToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOptionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOrElseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOrToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOverloadsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOverridableToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsOverridesToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsParamArrayToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsParenthesisToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPartialToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' The pound-prefixed predicates are separate from the plain keyword ones. For example,
    ''' IsPoundIfToken and IsIfToken do not imply each other, and neither do IsPoundRegionToken
    ''' and IsRegionToken.
    ''' </summary>
    Public Overridable Function IsPoundConstToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundEndToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundElseToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundElseIfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundExternalSourceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundIfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPoundRegionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPreserveToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPrivateToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPropertyToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPropertyNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsProtectedToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsPublicToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRaiseEventToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsReadOnlyToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsReDimToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRegionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsRelationalOperatorToken is independent of the GreaterThan, LessThan, Equals, NotEqual
    ''' and Like predicates.
    ''' </summary>
    Public Overridable Function IsRelationalOperatorToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRemToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRemoveHandlerToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsResumeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsReturnToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRightParenToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRightShiftToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsRoutineNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSelectToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSetToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsShadowsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSharedToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsShiftToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsShortToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsShortVariableTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSingleToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSpecialCharacterToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStaticToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStepToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStopToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStrictToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsStringOperator is independent of IsConcatenationToken and IsConcatenationEqualsToken.
    ''' </summary>
    Public Overridable Function IsStringOperator() As Boolean

        Return False
    End Function

    Public Overridable Function IsStringToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStructureNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsStructureToken() As Boolean

        Return False
    End Function

    Public Overridable Function IsSubNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSubToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSubtractionEqualsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSubtractionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSuperclassReferenceToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsSyncLockToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsThenToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsThrowToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' This is the broadest token check, but it is still False by default and tied to no
    ''' specific predicate. Token classes answer True here only when they override it.
    ''' </summary>
    Public Overridable Function IsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsToToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTrueToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTryCastToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTryToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTypeConversionToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTypeNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTypeOfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsUndefinedToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsUnicodeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsUntilToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsValueToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariableConstantNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariableNameToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVariantToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' VBConverterIndexedObjectCollection does not override this, so it answers False here.
    ''' </summary>
    Public Overridable Function IsVBConverterObjectCollection() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVbCrLfToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsVBScriptFile and IsVBScriptProject default to False like the element predicates.
    ''' </summary>
    Public Overridable Function IsVBScriptFile() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVBScriptProject() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsVbTabToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsVBVariableTypeToken is independent of IsBooleanVariableTypeToken,
    ''' IsShortVariableTypeToken and IsIntegerVariableTypeToken.
    ''' </summary>
    Public Overridable Function IsVBVariableTypeToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    ''' <summary>
    ''' IsVisibilityToken is independent of IsPublicToken, IsPrivateToken, IsProtectedToken and
    ''' IsFriendToken.
    ''' </summary>
    Public Overridable Function IsVisibilityToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWhenToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWhileToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWithEventsToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWithToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsWriteOnlyToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

    Public Overridable Function IsXorToken() As Boolean
        Dim result As Boolean = False
        Return result
    End Function

#End Region

#End Region

#Region "ToTargetLanguage Methods"

    ''' <summary>
    ''' Bound to IVBConverterObject. The default returns an empty string and ignores qualifier,
    ''' so an element type with no override adds nothing to the translated output.
    ''' </summary>
    Public Overridable Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String Implements IVBConverterObject.ToTargetLanguage
        Dim result As String = ""
        Return result
    End Function

#End Region

End Class
