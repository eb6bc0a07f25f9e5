' Models one dotted identifier reference in parsed VB source, resolves each of its terms to a
' definition, and renders the reference and its calling arguments as target-language text. Each
' constructor adds the instance to the project's IdentifierReferenceTokens. ResolveIdentifier then
' runs in a fixed order: it applies any With prefix, renames built-in type names, parses the
' parenthesized arguments, resolves the first term through a chain of scopes, and resolves each
' later term from the namespace or definition of the term before it. The resolved Definition is
' stored on the last term and read by ToTargetLanguage, CallingArgumentsToTargetLanguage and the
' methods that mark parentheses as array indexes. Errors go to HandleException, and unresolved
' terms raise conversion events instead of throwing.
Option Explicit On 

Imports System.Text.RegularExpressions

Public Class IdentifierReferenceToken
    Inherits IdentifierToken
    ''' <summary>
    ''' When set, ToTargetLanguage appends a closing parenthesis after the rendered text. It
    ''' defaults to False, so nothing extra is written unless a caller asks for it.
    ''' </summary>
    Private m_OutputRightParenAfterToken As Boolean = False

    ''' <summary>
    ''' Filled by ParseCallingArguments from the tokens between the parentheses that follow this
    ''' identifier. It stays Nothing when no parenthesis follows, and CallingArgumentsCount then
    ''' reports 0.
    ''' </summary>
    Private m_CallingArguments As ArgumentCollection

    ''' <summary>
    ''' Every constructor chains to the base constructor first and only then registers the instance.
    ''' Registration reads IsTypeNameToken and Project, so both must already be set up by the base
    ''' class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddToIdentifierReferenceTokens()

    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        AddToIdentifierReferenceTokens()

    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
        AddToIdentifierReferenceTokens()
    End Sub

    Public Property CallingArguments() As ArgumentCollection
        Get
            Return m_CallingArguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_CallingArguments = Value
        End Set
    End Property

    Public Property OutputRightParenAfterToken() As Boolean
        Get
            Return m_OutputRightParenAfterToken
        End Get
        Set(ByVal Value As Boolean)
            m_OutputRightParenAfterToken = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when a parenthesized, non-empty list after the name must index a default
    ''' property instead of calling the definition. For example, with "Dim x As Class1" and Class1
    ''' having a default property, "x(3)" returns True, while "x()" and "New x(3)" return False.
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean
        If IsNothing(Definition) Then Return False

        ' The token before this one is checked. A preceding New means the parentheses hold
        ' constructor arguments, not a default-property index.
        Dim nextToken As Token = PrevLogicalToken
        If Not IsNothing(nextToken) Then
            If nextToken.IsNewToken() Then
                Return False
            End If
        End If

        ' Say the definition is a variable x declared
        ' Dim x as Class1 with no initialization.  Then we know that
        ' if Class1 has a default property then any references to x
        ' reference that default property.

        Dim knownTypeWithDefaultProperty As Boolean = False
        ' The cast to TypeNameToken and the chained lookups can fail, for example when the
        ' declared type is not a TypeNameToken. Any exception here counts as "no known default
        ' property" and does not abort the check.
        Try
            ' A non-empty DefaultPropertyName on the declared type, together with a definition
            ' that declares no arguments of its own, means parentheses after the name can only go
            ' to the default property.
            If ((CType(Definition.Type, TypeNameToken).Definition.DefaultPropertyName()) <> "" AndAlso Definition.Arguments.ContentsCount = 0) Then
                knownTypeWithDefaultProperty = True
            End If
        Catch
            knownTypeWithDefaultProperty = False
        End Try

        ' AndAlso binds tighter than OrElse. A definition that is itself a default property
        ' qualifies on its own, while the two type-based cases also need the definition to declare
        ' zero arguments.
        If Definition.IsDefaultProperty() OrElse _
            (Definition.IsTypeWithDefaultProperty() OrElse knownTypeWithDefaultProperty) AndAlso Definition.Arguments.ContentsCount = 0 Then
            ' The next two logical tokens must be "(" followed by something other than ")". A
            ' missing token or an empty pair returns False.
            nextToken = NextLogicalToken
            If IsNothing(nextToken) Then Return False
            If Not nextToken.IsLeftParenToken() Then Return False
            nextToken = nextToken.NextLogicalToken
            If IsNothing(nextToken) Then Return False
            If nextToken.IsRightParenToken() Then Return False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Follows a chain of links: this token's Type, then that reference's Definition, then the
    ''' logical line holding that definition. It returns True only when that line is a class line
    ''' that reports a default property. Every broken link, and any exception, yields False.
    ''' </summary>
    Private Function ReferencesTypeWithDefaultProperty() As Boolean
        Try
            If IsNothing(Type) Then Return False
            If Not Type.IsIdentifierToken() Then Return False
            If Not DirectCast(Type, IdentifierToken).IsIdentifierReferenceToken() Then Return False
            Dim identifierDefinition As IIdentifierDefinition = DirectCast(Type, IdentifierReferenceToken).Definition
            If IsNothing(identifierDefinition) Then Return False
            If Not identifierDefinition.IsIdentifierToken() Then Return False

            Dim definitionLine As LogicalLine = DirectCast(identifierDefinition, IdentifierToken).LogicalLine()
            If IsNothing(definitionLine) Then Return False
            If Not definitionLine.IsClassLine() Then Return False

            Return DirectCast(definitionLine, ClassLine).IsTypeWithDefaultProperty()
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Type-name tokens and tokens created without a Project are not added to the project's
    ''' reference list. Exceptions are passed to HandleException and do not stop construction.
    ''' </summary>
    Private Sub AddToIdentifierReferenceTokens()
        Try
            If IsTypeNameToken() Then Exit Sub
            If IsNothing(Project) Then Exit Sub

            Project.IdentifierReferenceTokens.Add(Me)
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Public Overrides Function IsIdentifierReferenceToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the identifier names a type and not a value. That is the case right after
    ''' New or As, or inside CType(...), GetType(...) or DirectCast(...) when the identifier is the
    ''' last token before the closing parenthesis, as with Foo in "CType(o, Foo)".
    ''' </summary>
    Public Overridable Function IsTypeReference() As Boolean
        Try
            Dim nextToken As Token

            ' Check to see if this is a reference to the type of something
            Dim prevToken As Token
            prevToken = Me.PrevLogicalToken
            If Not IsNothing(prevToken) Then
                If prevToken.IsNewToken() OrElse prevToken.IsAsToken() Then Return True
            End If

            nextToken = NextLogicalToken()
            If IsNothing(nextToken) Then Return False
            ' For a following ")", the matching "(" is found and the token before it is checked
            ' for one of the three type-taking operators.
            If nextToken.IsRightParenToken() Then
                nextToken = DirectCast(nextToken, RightParenToken).MatchingLeftParenToken()
                If IsNothing(nextToken) Then Return False
                prevToken = nextToken.PrevLogicalToken
                If Not prevToken.IsCTypeToken() AndAlso Not prevToken.IsGetTypeToken() AndAlso Not prevToken.IsDirectCastToken() Then Return False
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The type is always derived from the resolved Definition, and assignments to this property
    ''' are ignored. The "Definition Is Me" check stops the getter from calling itself through
    ''' Definition.Type when a token is its own definition.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If IsNothing(Definition) Then Return Nothing
            If Definition Is Me Then Return Nothing
            Return Definition.Type()
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    ''' <summary>
    ''' The definition of a dotted name lives on its last term. For "a.b.c" it is the definition of
    ''' c, and setting this property replaces only that term's definition.
    ''' </summary>
    Public Property Definition() As IIdentifierDefinition
        Get
            Return LastTerm().Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            LastTerm().Definition = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares every term of this reference with every term of the definition, so the work grows
    ''' as the product of the two term counts. Whenever ShouldCorrectSpelling accepts a pair, the
    ''' term's text is replaced with the definition term's text.
    ''' </summary>
    Private Sub CorrectSpelling()
        ' Match spelling from definition
        Try
            If IsNothing(Definition) Then Exit Sub
            Dim definitionTerm As Term
            Dim i As Integer
            Dim j As Integer
            Dim term As Term
            For j = 0 To Terms.Length - 1
                For i = 0 To Definition.Terms.Length - 1
                    term = DirectCast(Terms(j), Term)
                    definitionTerm = DirectCast(Definition.Terms(i), Term)
                    If ShouldCorrectSpelling(definitionTerm.Term, term.Term) Then
                        term.Term = definitionTerm.Term
                    End If
                Next
            Next

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Public ReadOnly Property IsResolvedIdentifier() As Boolean
        Get
            If Definition Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The comparison ignores case. With root namespace "RootNs", the Value "rootns.Forms.Main"
    ''' becomes "Forms.Main", because everything up to and including the first dot is dropped. A
    ''' single-term Value equal to the root namespace has no dot and is left unchanged.
    ''' </summary>
    Private Sub RemoveFirstTermIfRootNamespace()
        ' If the first term is the same as the rootnamespace then 
        ' remove it.
        Try
            If IsNothing(Project) Then Exit Sub
            If IsNothing(FirstTerm()) Then Exit Sub
            If IsNothing(FirstTerm().Term) Then Exit Sub
            If IsNothing(Project.RootNamespace) Then Exit Sub

            If FirstTerm().Term.ToUpper = Project.RootNamespace.ToUpper Then
                Dim index As Integer = InStr(Value, ".")
                If index = 0 Then Exit Sub
                Dim identifer As String = Mid(Value, index + 1)
                Value = identifer
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only four VB keywords are renamed, and only in the first term. For "Integer.MaxValue" the
    ''' first dot is at position 8, so Mid returns ".MaxValue" and the Value becomes
    ''' "Int32.MaxValue". A name without a dot, such as "Long", becomes just "Int64".
    ''' </summary>
    Private Sub ReplaceFirstTermIfBuiltInType()
        ' Replace Reserved type names with C# / Java public names
        Try
            Dim firstTermName As String = FirstTerm().Term.ToUpper()
            Dim replacement As String
            If firstTermName = "DATE" Then
                replacement = "DateTime"
            ElseIf firstTermName = "LONG" Then
                replacement = "Int64"
            ElseIf firstTermName = "INTEGER" Then
                replacement = "Int32"
            ElseIf firstTermName = "SHORT" Then
                replacement = "Int16"
            Else
                Exit Sub
            End If
            Dim index As Integer = InStr(Value, ".")
            If index = 0 Then
                Value = replacement
            Else
                Value = replacement & Mid(Value, index)
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the argument collection from the tokens strictly between this identifier's "(" and
    ''' its matching ")". When there is no "(" or no matching ")", CallingArguments is left as it
    ''' was and is not reset to Nothing.
    ''' </summary>
    Private Sub ParseCallingArguments()
        If IsNothing(NextLogicalToken) Then Exit Sub
        If Not NextLogicalToken.IsLeftParenToken() Then Exit Sub

        Dim leftParenToken As LeftParenToken = DirectCast(NextLogicalToken, LeftParenToken)
        Dim rightParenToken As RightParenToken = leftParenToken.MatchingRightParenToken()
        If IsNothing(rightParenToken) Then Exit Sub

        CallingArguments = New ArgumentCollection(Me.LogicalLineTokenCollection, leftParenToken.LogicalLineIndex + 1, rightParenToken.LogicalLineIndex - 1)
    End Sub

    ''' <summary>
    ''' A missing argument collection counts as zero arguments. ResolveIdentifier relies on this to
    ''' decide whether the resolution cache may be used.
    ''' </summary>
    Public Function CallingArgumentsCount() As Integer
        If IsNothing(CallingArguments) Then
            Return 0
        Else
            Return CallingArguments.ContentsCount
        End If
    End Function

    ''' <summary>
    ''' Resolves every term of this reference and sets Definition. Each step reads the Value or
    ''' Terms left by the step before it, so the order matters: With prefix, built-in rename,
    ''' argument parsing, cache lookup, first-term resolution, then the later terms in turn. Passing
    ''' False for tryQualifyingWithImports disables import qualification, brute-force lookup and the
    ''' related events; ResolveFirstTermQualifyWithImports uses that to avoid recursing.
    ''' </summary>
    Public Sub ResolveIdentifier( _
        Optional ByVal tryQualifyingWithImports As Boolean = True _
        )
        Try
            ' Nothing is resolved on lines for which IsConditionalIfThenLine is true, or for
            ' tokens inside attributes. Such tokens keep whatever terms they had.
            If LogicalLine().IsConditionalIfThenLine() Then Exit Sub
            If IsInAttribute Then Exit Sub

            ' The With prefix must be applied before anything reads Value. Otherwise a member
            ' access such as ".Text" would be renamed, cached and resolved without its object.
            AppendWithPrefix()

            ReplaceFirstTermIfBuiltInType()

            ' Arguments are parsed before the cache lookup because the cache is only used when
            ' there are no calling arguments. With arguments, constructor selection may depend on
            ' them.
            ParseCallingArguments()

            ' A key stored with a Nothing value counts as a miss and falls through to full
            ' resolution. A stored value is copied into Terms, and control jumps straight to the
            ' collection check, skipping constructor selection.
            If CacheResolutions Then
                If CachedResolutions.ContainsKey(Value) AndAlso CallingArgumentsCount() = 0 Then
                    If CachedResolutions(Value) Is Nothing Then
                        CachedResolutionNonMatches += 1
                    Else
                        CachedResolutionMatches += 1
                        Terms.CopyFromCache(CachedResolutions(Value))
                        GoTo CheckForCollection
                    End If
                Else
                    CachedResolutionNonMatches += 1
                End If
            End If

            ' The first term needs its own scope search. Every later term is looked up relative to
            ' the term before it.
            ResolveFirstTerm(tryQualifyingWithImports)

            ' The dotted identifier is built up term by term. For "A.B.C", term B gets Identifier
            ' "A.B" and term C gets "A.B.C". The namespace lookups below use this string, and
            ' ResolveTermFromDefinition uses it again when it re-resolves a previous term.
            Dim identifier As String = DirectCast(Terms.Contents(0), Term).Term
            Dim i As Integer
            Dim term As Term
            Dim previousTerm As Term

            For i = 1 To Terms.ContentsCount - 1
                term = DirectCast(Terms.Contents(i), Term)
                previousTerm = DirectCast(Terms.Contents(i - 1), Term)
                identifier = identifier & "." & term.Term
                term.Identifier = identifier
                ' Terms that are already resolved, for example those inserted by
                ' AddPreceedingNamespace, are kept. Otherwise the lookup depends on the previous
                ' term: after the root namespace it searches project identifiers, after another
                ' namespace it searches namespace sources, and otherwise it searches the previous
                ' term's definition. Project.Namespaces.ResolveTerm is the last attempt.
                If Not term.IsResolved() Then
                    If previousTerm.IsNamespace Then
                        If previousTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                            ResolveTermFromRootNamespace(term, identifier, tryQualifyingWithImports)
                        Else
                            ResolveTermFromNamespace(term, identifier, tryQualifyingWithImports)
                        End If
                    Else
                        ResolveTermFromDefinition(previousTerm, term, tryQualifyingWithImports)
                    End If
                    If Not term.IsResolved Then Project.Namespaces.ResolveTerm(term)
                End If
            Next


            ' If this is the first term it is constructing an new expression
            ' then try to pick the correct constructor
            If Not IsNothing(Definition) Then
                ' After New, the resolved Definition is a type. It is replaced with the
                ' constructor whose parameters best match CallingArguments, and the last term is
                ' marked CONSTRUCTOR. If no constructor matches, the type definition stays.
                Dim previousToken As Token = PrevLogicalToken
                If Not IsNothing(previousToken) Then
                    If previousToken.IsNewToken() Then
                        Dim constructorDefinition As IIdentifierDefinition = Definition.Constructors.BestMatchForArguments(CallingArguments)
                        If Not IsNothing(constructorDefinition) Then
                            Definition = constructorDefinition
                            LastTerm().ResolutionType = ResolutionType.CONSTRUCTOR
                        End If
                    End If
                End If
            End If

            ' Only resolutions without calling arguments are stored. Only keys already present in
            ' CachedResolutions with a Nothing value are filled here, with a copy of the terms so
            ' later changes to this token do not affect the cache.
            If CacheResolutions AndAlso CallingArgumentsCount() = 0 Then
                If CachedResolutions.ContainsKey(Value) Then
                    If CachedResolutions(Value) Is Nothing Then
                        CachedResolutions(Value) = Terms.CopyForCache()
                    End If
                ElseIf ShouldBeCached() Then
                End If
            End If

' A name followed by a non-empty parenthesized list, and not preceded by New, is treated as an
' index when its definition implements a collection interface. Both parentheses are then flagged
' ForArray, the same flag used for array indexing elsewhere in this class.
CheckForCollection:
            If Not IsNothing(Definition) Then
                Dim nextToken As Token = NextLogicalToken
                If Not IsNothing(nextToken) Then
                    If nextToken.IsLeftParenToken() Then
                        Dim prevToken As Token = PrevLogicalToken
                        If Not IsNothing(prevToken) AndAlso prevToken.IsNewToken() Then Exit Sub
                        If nextToken.NextLogicalToken.IsRightParenToken() Then Exit Sub
                        If Definition.ImplementsCollectionInterface() Then
                            Dim leftParenToken As LeftParenToken = DirectCast(nextToken, LeftParenToken)
                            leftParenToken.ForArray = True
                            leftParenToken.MatchingRightParenToken.ForArray = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Applies only to unresolved or external definitions whose text starts with "System." or
    ''' "Microsoft.". The length checks return early for text too short to carry either prefix. For
    ''' example, an unresolved "System.IO.File" returns True, while "Sys" returns False.
    ''' </summary>
    Private Function ShouldBeCached() As Boolean
        If (IsNothing(Definition) OrElse Definition.IsExternalObject()) Then
            Dim length As Integer = Value.Length
            If length < 7 Then Return False
            If Left(Value, 7) = "System." Then Return True
            If length < 10 Then Return False
            If Left(Value, 10) = "Microsoft." Then Return True

        End If
        Return False
    End Function

    ''' <summary>
    ''' Tries several sources in order, each exiting as soon as the term resolves. The order is the
    ''' namespace cache, the special "My.WebServices" namespace, web service classes, every
    ''' referenced assembly, and finally brute-force lookup when tryQualifyingWithImports is True.
    ''' </summary>
    Private Sub ResolveTermFromNamespace( _
        ByVal term As Term, _
        ByVal identifier As String, _
        Optional ByVal tryQualifyingWithImports As Boolean = True _
        )
        Try
            If term.PopulateFromNamespaceCache(identifier) Then Exit Sub

            If identifier.ToUpper = "MY.WEBSERVICES" Then
                term.IsNamespace = True
                term.ResolutionType = ResolutionType.MY_WEBSERVICES
                Exit Sub
            End If

            ' Index 2 is the third term, so for "My.WebServices.Foo" the term Foo is compared,
            ' ignoring case, with the class names in every web-reference file. The first match
            ' becomes its definition.
            If term.Index = 2 AndAlso identifier.ToUpper Like "MY.WEBSERVICES.*" Then
                For Each webReferenceFile As VBFile In Project.WebReferenceVBFiles
                    For Each webServiceClass As ClassLine In webReferenceFile.ClassLines.Contents
                        If webServiceClass.Name.Value.ToUpper = term.Term.ToUpper Then
                            term.Definition = webServiceClass.Name
                            term.ResolutionType = ResolutionType.WEB_SERVICE_CLASS
                            Exit Sub
                        End If
                    Next
                Next
            End If

            Dim assembly As AssemblyReference
            For Each assembly In Project.References.Contents
                If Not IsNothing(assembly) AndAlso Not IsNothing(assembly.Assembly) Then
                    If assembly.Assembly.ResolveTerm(term, identifier, False) Then Exit Sub
                End If
            Next

            ' When brute force succeeds and the terms include namespace terms added by
            ' AddPreceedingNamespace, those added terms are dropped. The remaining terms are
            ' copied and renumbered, and the copy replaces the token's term collection. In every
            ' other case a CannotResolveTermFromNamespace event is raised.
            If tryQualifyingWithImports Then
                If Not ResolveTermBruteForce(term) OrElse Not term.Token.Terms.HasManuallyAddedNamespace() Then
                    Project.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromNamespace, term, identifier, "Cannot Resolve Term From Namespace")
                Else
                    Dim totalOk As New TermCollection
                    Dim otherTerm As Term
                    For Each otherTerm In term.Token.Terms.Contents
                        If Not otherTerm.IsManuallyAddedNamespace Then
                            totalOk.Add(otherTerm.CopyForCache)
                        End If
                    Next
                    totalOk.RenumberTerms()
                    term.Token.Terms = totalOk
                End If
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches by name across the whole project and then across referenced assemblies. Me, MyBase,
    ''' MyClass and empty names are refused because they only make sense relative to a containing
    ''' type.
    ''' </summary>
    Private Function ResolveTermBruteForce(ByVal term As Term) As Boolean
        If term Is Nothing Then Return False
        If term.Term = "Me" OrElse term.Term = "" Then Return False
        If term.Term = "MyBase" Then Return False
        If term.Term = "MyClass" Then Return False
        Dim allIdentifiers As IdentifierIndexedCollection = term.Token.Project.AllIdentifiers
        ' The project index is keyed by upper-case name. Same-named tokens are narrowed to those
        ' outside any routine that are not argument names, so local variables and parameters
        ' elsewhere cannot satisfy the term. The filtered collection is then asked to resolve the
        ' term.
        If allIdentifiers.Contains(term.Term.ToUpper) Then
            Dim sameNamedIdentifiers As SameNamedIdentifierTokenCollection = CType(allIdentifiers.Item(term.Term.ToUpper), SameNamedIdentifierTokenCollection)
            Dim filteredList As New SameNamedIdentifierTokenCollection
            Dim identifierToken As Token
            For Each identifierToken In sameNamedIdentifiers.Contents
                If identifierToken.LogicalLine.ContainingRoutineLine() Is Nothing AndAlso Not identifierToken.IsArgumentNameToken() Then
                    filteredList.Add(identifierToken)
                End If
            Next
            If filteredList(term) Then Return True
        End If
        Dim assembly As AssemblyReference
        ' The empty identifier and True are passed here, while ResolveTermFromNamespace passes the
        ' dotted identifier and False.
        For Each assembly In Project.References.Contents
            If Not IsNothing(assembly) AndAlso Not IsNothing(assembly.Assembly) Then
                If assembly.Assembly.ResolveTerm(term, "", True) Then Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Looks up a term as a member of the previous term's definition, then as a member of that
    ''' definition's type. If both fail and qualification is allowed, the previous term is resolved
    ''' again. When that gives a definition with a different FullName, control jumps back to Start
    ''' and the member lookup is retried. Passing isRecursive as True suppresses the failure event
    ''' for nested calls.
    ''' </summary>
    Private Sub ResolveTermFromDefinition( _
        ByVal prevTerm As Term, _
        ByVal term As Term, _
        Optional ByVal tryQualifyingWithImports As Boolean = True, _
        Optional ByVal isRecursive As Boolean = False _
        )
        ' Resolve a term based on the definition of the previous term
        Try
            Dim oldDefinition As IIdentifierDefinition
Start:      If Not IsNothing(prevTerm) Then
                ' Check for special cases 
                Dim prevTermName As String = prevTerm.Term.ToUpper()
                Dim doIncludePrivateMembers As Boolean = False
                ' Private members are searched only when the member is accessed through Me, MyBase
                ' or MyClass, because those name the enclosing type itself.
                If prevTermName = "ME" OrElse prevTermName = "MYBASE" OrElse prevTermName = "MYCLASS" Then
                    doIncludePrivateMembers = True
                End If
                If Not prevTerm.Definition Is Nothing Then
                    If prevTerm.Definition(term, "", doIncludePrivateMembers) Then Exit Sub
                    If Not IsNothing(prevTerm.Definition.Type) Then
                        If prevTerm.Definition.Type(term, "", doIncludePrivateMembers) Then Exit Sub
                    End If
                End If
            End If

            If tryQualifyingWithImports Then
                ' Attemp to resolve the previous term
                oldDefinition = prevTerm.Definition
                ' With no old definition there is nothing to compare a re-resolution against.
                ' Control goes straight to the failure event.
                If IsNothing(oldDefinition) Then
                ElseIf prevTerm.IsFirstTerm() Then
                    ' The first term is temporarily marked UNRESOLVED so ResolveFirstTerm does not
                    ' exit early. It is called with isRecursive True, which skips brute force and
                    ' the failure event. The old resolution type is put back only when the same
                    ' definition is found again.
                    Dim prevResolutionType As ResolutionType = prevTerm.ResolutionType
                    prevTerm.ResolutionType = ResolutionType.UNRESOLVED
                    ResolveFirstTerm(tryQualifyingWithImports, True)
                    If Not IsNothing(prevTerm.Definition) Then
                        If oldDefinition.FullName <> prevTerm.Definition.FullName Then GoTo Start
                        Try
                            prevTerm.ResolutionType = prevResolutionType
                            ' When the definition is unchanged, its declared type is resolved
                            ' again instead. A different type FullName also restarts the member
                            ' lookup. The surrounding empty Catch ignores failures such as a type
                            ' that is not a TypeNameToken.
                            Dim typeToken As TypeNameToken = DirectCast(prevTerm.Definition.Type, TypeNameToken)
                            typeToken.LastTerm().ResolutionType = ResolutionType.UNRESOLVED
                            Dim oldTypeDefinition As IIdentifierDefinition = typeToken.Definition()
                            typeToken.ResolveIdentifier(True)
                            If oldTypeDefinition.FullName <> typeToken.Definition().FullName Then
                                GoTo Start
                            End If
                        Catch
                        End Try
                    End If
                Else
                    ' A previous term that is not first is re-resolved the same way
                    ' ResolveIdentifier resolved it: from the root namespace, another namespace,
                    ' or the term before it. The nested call passes isRecursive True so it raises
                    ' no event of its own.
                    If prevTerm.PreviousTerm.IsNamespace Then
                        If prevTerm.PreviousTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                            ResolveTermFromRootNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                        Else
                            ResolveTermFromNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                        End If
                    Else
                        ResolveTermFromDefinition(prevTerm.PreviousTerm, prevTerm, tryQualifyingWithImports, True)
                    End If
                    If Not IsNothing(prevTerm.Definition) Then
                        If oldDefinition.FullName <> prevTerm.Definition.FullName Then GoTo Start

                    End If
                End If
                If Not isRecursive Then Project.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromDefinition, term, prevTerm, "Cannot Resolve Term From Definition")
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Private Function IsGlobal() As Boolean
        Return Terms.IsGlobal
    End Function

    ''' <summary>
    ''' Searches scopes in a fixed order, and the first success wins. The order is the namespace
    ''' cache, the global root namespace, blank terms, keywords, For Each variables, enclosing
    ''' lines, enclosing namespaces, project identifiers, references, the root namespace, imported
    ''' namespaces, import aliases, import qualification, a retry without an "EventHandler" suffix,
    ''' and finally brute force.
    ''' </summary>
    Private Sub ResolveFirstTerm( _
        Optional ByVal tryQualifyingWithImports As Boolean = True, _
        Optional ByVal isRecursive As Boolean = False _
    )
        Try
            ' Handle special cases
            Dim leadingTerm As Term = FirstTerm()
            If leadingTerm.IsResolved() Then Exit Sub

            Dim termName As String = leadingTerm.Term.ToUpper()
            Dim usedEventHandlerAlready As Boolean = False
' After an "EventHandler" retry, termName no longer carries the suffix. Only
' PopulateFromNamespaceCache and the keyword Select read termName; the other lookups read
' leadingTerm directly.
Start:      If leadingTerm.PopulateFromNamespaceCache(termName) Then Exit Sub

            ' A Global-qualified name skips the blank-term, keyword and For Each checks. If it is
            ' not the root namespace, it still goes through the general lookups that follow.
            If IsGlobal() Then
                If ResolveFirstTermToProjectRootNamespace() Then Exit Sub
            Else
                ' A blank first term stands for a preceding expression, such as a literal or a
                ' parenthesized result. If ResolveBlankFirstTerm fails, no name lookup can help,
                ' so control jumps straight to the failure event.
                If leadingTerm.Term.Length = 0 Then
                    If ResolveBlankFirstTerm(leadingTerm) Then Exit Sub
                    GoTo DoneWithSpecialCases
                End If
                ' True, False and My always end the search. Value, Me, MyClass and MyBase end it
                ' only when their helper succeeds; otherwise ordinary lookup continues.
                Select Case termName
                    Case "VALUE"
                        If ResolveFirstTermValue(leadingTerm) Then Exit Sub
                    Case "TRUE"
                        ResolveFirstTermBoolean(leadingTerm)
                        Exit Sub
                    Case "FALSE"
                        ResolveFirstTermBoolean(leadingTerm)
                        Exit Sub
                    Case "ME"
                        If ResolveFirstTermMeMyClass(leadingTerm) Then Exit Sub
                    Case "MYCLASS"
                        If ResolveFirstTermMeMyClass(leadingTerm) Then Exit Sub
                    Case "MYBASE"
                        If ResolveFirstTermMyBase(leadingTerm) Then Exit Sub
                    Case "MY"
                        ResolveFirstTermMy(leadingTerm)
                        Exit Sub
                End Select
                If ResolveFirstTermForEachVariable(leadingTerm) Then Exit Sub
            End If
            If ResolveFirstTermContainingLines(leadingTerm) Then Exit Sub
            If ResolveFirstTermContainingNamespaces(leadingTerm) Then Exit Sub

            If Project.Identifiers(leadingTerm, Project.RootNamespace) Then Exit Sub

            If Project.References(leadingTerm) Then Exit Sub

            If ResolveFirstTermToProjectRootNamespace() Then Exit Sub

            If ResolveFirstTermImportedNamespaces(leadingTerm) Then Exit Sub

            If File.ImportDefinitions.ResolveAlias(leadingTerm) Then Exit Sub

            If tryQualifyingWithImports Then
                If ResolveFirstTermQualifyWithImports(leadingTerm) Then Exit Sub
            End If

            ' Handles names such as "CLICKEVENTHANDLER" by retrying once with termName "CLICK",
            ' which is 12 characters shorter. The usedEventHandlerAlready flag prevents a second
            ' retry.
            If termName Like "*EVENTHANDLER" AndAlso Not usedEventHandlerAlready Then
                termName = Left(termName, termName.Length - "EventHandler".Length)
                usedEventHandlerAlready = True
                GoTo Start
            End If

            ' Brute force is skipped on recursive calls, so a re-resolution from
            ' ResolveTermFromDefinition only tries the scoped lookups.
            If Not isRecursive AndAlso ResolveTermBruteForce(leadingTerm) Then Exit Sub
DoneWithSpecialCases:
            If tryQualifyingWithImports AndAlso Not isRecursive Then
                Project.RaiseConversionEvent(ConversionEventType.CannotResolveFirstTerm, leadingTerm, Nothing, "First Term " & leadingTerm.Term & " Not Resolved")
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' "My" always resolves, as a namespace, with no definition attached.
    ''' </summary>
    Private Sub ResolveFirstTermMy(ByVal term As Term)
        term.IsNamespace = True
        term.ResolutionType = ResolutionType.MY_NAMESPACE
    End Sub

    ''' <summary>
    ''' Tries each import of the file in turn. Value is set to "Import.original" and the whole
    ''' ResolveIdentifier runs again with qualification disabled, which prevents endless recursion.
    ''' The first import that yields a Definition wins, and the qualified Value is kept. If none
    ''' works, the original Value and Terms are restored.
    ''' </summary>
    Private Function ResolveFirstTermQualifyWithImports(ByVal term As Term) As Boolean
        Try
            Dim termString As String = Me.Value

            Dim originalTerms As TermCollection = Terms

            Dim importDefinition As String
            For Each importDefinition In File.AllImportDefinitions
                Me.Value = importDefinition & "." & termString
                ResolveIdentifier(False)
                If Not IsNothing(Definition) Then Return True
            Next
            Me.Value = termString
            Terms = originalTerms
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Qualifies the term with each import of the file and looks for the result, upper-cased, in
    ''' every referenced assembly's namespace table. For example, with an import of "System" and the
    ''' term "IO", the key "SYSTEM.IO" is looked up. On a hit, the stored namespace name is inserted
    ''' as leading terms and cached.
    ''' </summary>
    Private Function ResolveFirstTermImportedNamespaces( _
        ByVal term As Term _
        ) As Boolean
        Dim namespaceString As String = term.Term.ToUpper()
        Dim importDefinition As String
        Dim asm As AssemblyReference
        For Each importDefinition In File.AllImportDefinitions
            namespaceString = importDefinition & "." & term.Term
            For Each asm In Project.References.Contents
                If Not IsNothing(asm) AndAlso Not IsNothing(asm.Assembly) AndAlso Not IsNothing(asm.Assembly.Namespaces) Then
                    If asm.Assembly.Namespaces.ContainsKey(namespaceString.ToUpper) Then
                        AddPreceedingNamespace(asm.Assembly.Namespaces(namespaceString.ToUpper).ToString())
                        term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                        term.IsNamespace = True
                        AddToNamespaceCache(namespaceString)
                        Return True
                    End If
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Module members count first, because they can be used without qualification anywhere in an
    ''' enclosing namespace. Only after that are the classes of each enclosing namespace checked,
    ''' keyed by upper-case name.
    ''' </summary>
    Private Function ResolveFirstTermContainingNamespaces( _
        ByVal term As Term _
        ) As Boolean
        Dim identifier As AggregateNameToken
        Dim n As NamespaceLineCollection
        Dim m As ModuleLine
        For Each n In LogicalLine.ContainingNamespaces
            If Not IsNothing(n) Then
                For Each m In n.Modules.Contents
                    If m(term, "", False) Then
                        term.ResolutionType = ResolutionType.MODULE_IDENTIFIER
                        Return True
                    End If
                Next
            End If
        Next
        For Each n In LogicalLine.ContainingNamespaces
            If Not IsNothing(n) AndAlso n.Classes(term.Term.ToUpper()) Then
                identifier = (CType(n.Classes.Item(term.Term.ToUpper()), ClassLine)).Name
                ' A class is accepted only when the term permits the assignment. When
                ' ShouldCorrectSpelling agrees, the term's text is replaced with the class name as
                ' declared.
                If term.CanAssignDefinition(identifier) Then
                    term.Definition = identifier
                    term.ResolutionType = ResolutionType.CONTAINING_NAMESPACE_CLASS
                    If ShouldCorrectSpelling(identifier.Value, term.Term.ToUpper()) Then
                        term.Term = identifier.Value
                    End If
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks the enclosing lines and, for each one, checks in turn: the With variable name, the For
    ''' Each loop variable, identifiers declared in that line, a matching type name, routine
    ''' arguments, and for class lines the superclass chain. The first check that returns True ends
    ''' the search.
    ''' </summary>
    Private Function ResolveFirstTermContainingLines( _
        ByVal term As Term _
        ) As Boolean

        For Each containingLine As LogicalLine In LogicalLine.ContainingLines
            If containingLine.IsWithLine() Then
                Dim withLine As WithLine = DirectCast(containingLine, WithLine)
                ' Matches only when the With line has an expression. The term then takes that
                ' expression's type definition.
                If withLine.WithVariableName.ToUpper = term.Term.ToUpper AndAlso IsNothing(withLine.Expression()) = False Then
                    Dim withDefinition As IIdentifierDefinition = withLine.Expression().TypeDefinition()
                    If term.CanAssignDefinition(withDefinition) Then
                        term.ResolutionType = ResolutionType.WITH_VARIABLE
                        term.Definition = withDefinition
                        Return True
                    End If
                End If
            End If

            If containingLine.IsForEachLine() Then
                Dim forEachLine As ForEachLine = DirectCast(containingLine, ForEachLine)
                If Not IsNothing(forEachLine.LoopControlVariableDef()) Then
                    If DirectCast(forEachLine.LoopControlVariableDef.Name, IdentifierToken).Value.ToUpper = term.Term.ToUpper Then
                        term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                        term.Definition = forEachLine.LoopControlVariableDef().Name()
                        Return True
                    End If
                End If
            End If

            If DirectCast(containingLine, AggregateLogicalLine).Identifiers(term, "") Then
                ' Walk up the identifier tree looking for the term
                term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
                Return True
            End If

            If containingLine.IsNamedAggregateLogicalLine() Then
                Dim namedAggregateLogicalLine As NamedAggregrateLogicalLine = DirectCast(containingLine, NamedAggregrateLogicalLine)
                ' A match on the enclosing type's own name sets the definition only when both this
                ' token and the declared name are type-name tokens. The search does not return
                ' here, so later checks can still replace that result.
                If DirectCast(namedAggregateLogicalLine.Name, IdentifierToken).Value.ToUpper = term.Term.ToUpper AndAlso Me.IsTypeNameToken() Then
                    If namedAggregateLogicalLine.Name.IsTypeNameToken() Then
                        term.Definition = namedAggregateLogicalLine.Name
                        term.ResolutionType = ResolutionType.CONTAINING_NAME
                    End If
                End If

                ' Me, MyBase and MyClass are never matched against argument names.
                If term.Term.ToUpper <> "ME" AndAlso term.Term.ToUpper <> "MYBASE" AndAlso term.Term.ToUpper <> "MYCLASS" Then
                    Dim argumentDefinition As ArgumentDefinition
                    For Each argumentDefinition In namedAggregateLogicalLine.Arguments.Contents
                        If IdentifierMatch(argumentDefinition.Name.Value, term.Term.ToUpper()) AndAlso term.CanAssignDefinition(DirectCast(argumentDefinition.Name, IIdentifierDefinition)) = True Then
                            term.Definition = DirectCast(argumentDefinition.Name, IIdentifierDefinition)
                            term.ResolutionType = ResolutionType.ARGUMENT
                            Return True
                        End If
                   Next
                End If

                If containingLine.IsClassLine Then
                    Dim superclass As IClassDefinition
                    superclass = DirectCast(containingLine, ClassLine).Superclass
                    ' Walks superclass after superclass until Nothing, looking for the term in
                    ' each one with private members included. The first one that resolves it ends
                    ' the search.
                    Do Until IsNothing(superclass)
                        If DirectCast(superclass, IIdentifierDefinition)(term, "", True) Then Return True
                        superclass = superclass.Superclass
                    Loop
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Covers a reference on the For Each line itself, which the enclosing-line search does not
    ''' handle. A name match returns True even when the definition cannot be assigned, so the term
    ''' then stops resolving without a definition.
    ''' </summary>
    Private Function ResolveFirstTermForEachVariable( _
        ByVal term As Term _
        ) As Boolean
        Dim startingLogicalLine As LogicalLine = LogicalLine()
        If Not IsNothing(startingLogicalLine) AndAlso startingLogicalLine.IsForEachLine() Then
            Dim forEachLine As ForEachLine = DirectCast(startingLogicalLine, ForEachLine)
            If Not IsNothing(forEachLine.LoopControlVariableDef()) Then
                If DirectCast(forEachLine.LoopControlVariableDef.Name, IdentifierToken).Value.ToUpper = term.Term.ToUpper Then
                    If term.CanAssignDefinition(forEachLine.LoopControlVariableDef().Name()) Then
                        term.Definition = forEachLine.LoopControlVariableDef().Name()
                        term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                    End If
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the first class line among the enclosing lines. A superclass declared in source
    ''' resolves to its Name token; any other superclass is used as it is. No class, or a class
    ''' without a superclass, returns False.
    ''' </summary>
    Private Function ResolveFirstTermMyBase( _
        ByVal term As Term _
        ) As Boolean
        Dim containingLine As LogicalLine
        For Each containingLine In LogicalLine.ContainingLines
            If containingLine.IsClassLine() Then
                Dim superClassDefinition As IIdentifierDefinition = DirectCast(containingLine, ClassLine).Superclass()
                If Not IsNothing(superClassDefinition) Then
                    If superClassDefinition.IsClassLine() Then
                        term.Definition = (CType(superClassDefinition, ClassLine)).Name
                    Else
                        term.Definition = superClassDefinition
                    End If
                    term.ResolutionType = ResolutionType.MYBASE
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Inside a Property Set, "Value" resolves only when the setter's parameter is actually named
    ''' Value. Outside any setter, the method still returns True, leaving Definition as Nothing and
    ''' marking the term PROPERTY_SET_VALUE.
    ''' </summary>
    Private Function ResolveFirstTermValue( _
            ByVal term As Term _
            ) As Boolean
        Dim propertySetLine As PropertySetLine = LogicalLine().ContainingPropertySetLine
        If Not IsNothing(propertySetLine) Then
            Dim variableName As VariableNameToken = propertySetLine.VariableName()
            If Not IsNothing(variableName) AndAlso variableName.Value.ToUpper = "VALUE" AndAlso term.CanAssignDefinition(propertySetLine.VariableName) Then
                term.Definition = propertySetLine.VariableName()
                term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
                Return True
            End If
        Else
            ' As an indication that value was found, set 
            ' the defintion to Nothing
            term.Definition = Nothing
            term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Me and MyClass both resolve to the Name of the first type line among the enclosing lines.
    ''' </summary>
    Private Function ResolveFirstTermMeMyClass( _
        ByVal term As Term _
        ) As Boolean
        Dim containingLine As LogicalLine
        For Each containingLine In LogicalLine.ContainingLines
            If containingLine.IsTypeLine() Then
                term.Definition = DirectCast(containingLine, TypeLine).Name()
                term.ResolutionType = ResolutionType.ME_OR_MYCLASS
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True and False always resolve to the external definition of Boolean.
    ''' </summary>
    Private Sub ResolveFirstTermBoolean(ByVal term As Term)
        term.Definition = ExternalType.InstanceFor(GetType(Boolean))
        term.ResolutionType = ResolutionType.BOOLEAN
    End Sub

    ''' <summary>
    ''' The comparison ignores case. A match marks the first term as the ROOT_NAMESPACE namespace,
    ''' and later terms are then looked up among project identifiers.
    ''' </summary>
    Private Function ResolveFirstTermToProjectRootNamespace() As Boolean
        If Not IsNothing(Project) AndAlso Not IsNothing(Project.RootNamespace) AndAlso FirstTerm().Term.ToUpper = Project.RootNamespace.ToUpper Then
            FirstTerm.IsNamespace = True
            FirstTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE
            Return True
        Else
            Return False
        End If
    End Function

    Private Function ResolveBlankFirstTerm(ByVal term As Term) As Boolean
        ' This is the case in VB of 
        '   With("FunnyText").Append(...)
        ' Fortunately, we can just look at the prev identifier.
        Dim prevToken As Token = PrevLogicalToken

        ' A literal just before the blank term supplies its own definition.
        If Not IsNothing(prevToken) AndAlso prevToken.IsLiteralToken() Then
            Dim stringDefinition As IIdentifierDefinition = DirectCast(prevToken, LiteralToken).Definition()
            If Not IsNothing(stringDefinition) Then
                term.Definition = stringDefinition
                term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                Return True
            End If
        End If

        If IsNothing(prevToken) Then
            Return False
        ElseIf Not prevToken.IsRightParenToken() Then
            Return False
        Else
            ' If the parenthesized expression has a default property, the term refers to that
            ' property's type, not to the expression's own type. The parentheses of CType and
            ' DirectCast hold no index, so there the term refers to the target type itself.
            Dim parenDefinition As IIdentifierDefinition = DirectCast(prevToken, RightParenToken).Definition()
            ' The token before the matching "(" tells whether the parentheses belong to CType or
            ' DirectCast.
            Dim beforeParen As Token = DirectCast(prevToken, RightParenToken).MatchingLeftParenToken().PrevLogicalToken
            If Not IsNothing(parenDefinition) Then
                If parenDefinition.IsTypeWithDefaultProperty() AndAlso Not beforeParen.IsCTypeToken AndAlso Not beforeParen.IsDirectCastToken Then
                    parenDefinition = parenDefinition.DefaultPropertyType()
                    If Not IsNothing(parenDefinition) Then
                        term.Definition = parenDefinition
                        term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                        Return True
                    End If
                Else
                    term.Definition = parenDefinition
                    term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Later terms after the root namespace are looked up only among the project's identifiers. The
    ''' failure event reuses the CannotResolveFirstTerm type with a message naming the root
    ''' namespace.
    ''' </summary>
    Private Sub ResolveTermFromRootNamespace( _
        ByVal term As Term, _
        ByVal identifier As String, _
        Optional ByVal tryQualifyingWithImports As Boolean = True _
        )
        Try
            If term.IsResolved Then Exit Sub
            Dim termString As String = term.Term.ToUpper()

            ' See if it is defined in this black box.
            If Project.Identifiers(term, Project.RootNamespace) Then Exit Sub
            If tryQualifyingWithImports Then
                Project.RaiseConversionEvent(ConversionEventType.CannotResolveFirstTerm, term, Nothing, "First Term from Root Namespace " & term.Term & " Not Resolved")
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the first term with the pieces of the given namespace and keeps the remaining
    ''' terms. For "System.IO" over "IO.File", the result is System, IO, File: every new piece is
    ''' marked as an external namespace, and all but the last are flagged as manually added.
    ''' ResolveTermFromNamespace later strips terms with that flag.
    ''' </summary>
    Public Sub AddPreceedingNamespace(ByVal namespaceString As String)
        Try
            Dim result() As String
            result = Split(namespaceString, ".")
            Dim newTerms As New TermCollection

            Dim i As Integer
            Dim term As Term
            For i = 0 To UBound(result)
                term = New Term(result(i), Me, i)
                term.IsNamespace = True
                If i < UBound(result) Then term.IsManuallyAddedNamespace = True

                term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                newTerms.Add(term)
            Next

            For i = 1 To Terms.ContentsCount - 1
                newTerms.Add(DirectCast(Terms(i), Term))
            Next

            newTerms.RenumberTerms()
            Terms = newTerms
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only when Value is empty or starts with ".". It is skipped when the previous token
    ''' ends with ")" or is a literal, because the dot then reaches into that expression, which
    ''' ResolveBlankFirstTerm handles. Otherwise the Prefix of the first With line among the
    ''' enclosing lines is put in front. With no With line the prefix is empty and Value is
    ''' unchanged.
    ''' </summary>
    Private Sub AppendWithPrefix()
        Try
            If Value.Length > 0 Then
                If Left(Value, 1) <> "." Then Exit Sub
            End If
            Dim previousToken As Token = PrevLogicalToken
            If Not IsNothing(previousToken) Then
                If previousToken.Value.Length > 0 Then
                    If Right(previousToken.Value, 1) = ")" Then Exit Sub
                End If
                If previousToken.IsLiteralToken() Then Exit Sub
            End If

            Dim prefix As String = ""

            Dim containingLine As LogicalLine
            For Each containingLine In LogicalLine.ContainingLines
                If containingLine.IsWithLine() Then
                    prefix = DirectCast(containingLine, WithLine).Prefix()
                    Exit For
                End If
            Next
            Value = prefix & Value
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Private Sub ResolveMyBaseIdentifier()
        Try
            Dim parentLine As AggregateLogicalLine = LogicalLine().Parent()
            Do Until parentLine.IsClassLine()
                parentLine = parentLine.Parent
                If IsNothing(parentLine) Then Exit Sub
            Loop
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts commas at the outermost level and adds one for the closing parenthesis. For "f(a,
    ''' g(b, c))" the inner comma is at level 2 and is ignored, so the result is 2. "f()" and a
    ''' missing "(" both return 0. If the list never closes, only the outer commas are counted.
    ''' </summary>
    Public Function NumberOfArguments() As Integer
        Dim result As Integer = 0

        Try
            Dim leftParenToken As Token = NextLogicalToken
            If IsNothing(leftParenToken) Then Return 0
            If Not leftParenToken.IsLeftParenToken() Then Return 0

            Dim token As Token = leftParenToken.NextLogicalToken
            If IsNothing(token) Then Return 0
            If token.IsRightParenToken() Then Return 0
            Dim parenLevel As Integer = 1
            Do Until IsNothing(token)
                If token.IsLeftParenToken() Then
                    parenLevel = parenLevel + 1
                End If
                If token.IsRightParenToken() Then
                    parenLevel = parenLevel - 1
                    If parenLevel = 0 Then
                        result = result + 1
                        Return result
                    End If
                End If
                If token.IsCommaToken() Then
                    If parenLevel = 1 Then result = result + 1
                End If
                token = token.NextLogicalToken()
            Loop
            Return result
        Catch ex As Exception
            HandleException(Project, ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Renders this reference in the target language. In order, it may inline a field initializer,
    ''' drop named-argument labels, escape reserved words, rename the setter parameter, flag array
    ''' parentheses, adjust trailing parentheses, and substitute a few fully qualified system names.
    ''' Any exception returns the untouched source Value.
    ''' </summary>
    Public Overrides Function ToTargetLanguage( _
        Optional ByVal qualifier As String = "") _
        As String

        Try
            ' In a declaration outside any routine, where this token sits in an initializer, the
            ' referenced variable's target-language initial value is used in its place. This is
            ' skipped when that initializer is a single identifier reference. Failures, such as a
            ' Definition that is not a VariableNameToken, fall through to normal rendering.
            If LogicalLine.IsVariableConstantDeclarationLine AndAlso LogicalLine.ContainingRoutineLine Is Nothing AndAlso DirectCast(LogicalLine, VariableConstantDeclarationLine).IsTokenInInitialization(Me) Then
                Try
                    Dim variableToken As VariableNameToken = DirectCast(Definition, VariableNameToken)
                    Dim variableDefinition As VariableDefinition = DirectCast(variableToken.Definition, VariableDefinition)
                    Dim result As String = variableDefinition.InitialValueToTargetLanguage
                    If result.Length > 0 Then
                        If variableDefinition.Value.ContentsCount <> 1 OrElse Not variableDefinition.Value.Token(0).IsIdentifierReferenceToken Then
                            Return result
                        End If
                    End If
                Catch

                End Try

            End If
            If Not Me.IsInAttribute Then
                Dim nextT As Token = Me.NextLogicalToken
                ' A name followed by ":=" is a named-argument label and is rendered as empty text.
                If Not IsNothing(nextT) AndAlso nextT.IsColonEqualsToken Then
                    Return ""
                End If
            End If

            Dim result2 As String = MyBase.ToTargetLanguage("")
            Dim targetFirstSegment As String = result2.Split("."c)(0)
            Dim sourceFirstSegment As String = Value.Split("."c)(0)
            ' When the first segment is a reserved word in the target language both before and
            ' after conversion, TargetSpecialChar is put in front, unless the text already starts
            ' with "@".
            If IsTargetLanguageReserveWord(sourceFirstSegment.ToLower()) AndAlso IsTargetLanguageReserveWord(targetFirstSegment.ToLower()) AndAlso Not result2 Like "@*" Then
                result2 = TargetSpecialChar & result2
            End If

            ' Inside the Set of a converted property, a reference to a setter parameter with a
            ' name other than Value becomes "value". For example, "Set(ByVal v As Integer)" turns
            ' each "v" into "value".
            Dim propertySetLine As PropertySetLine = LogicalLine.ContainingPropertySetLine
            If Not IsNothing(propertySetLine) Then
                Dim containingPropertyLine As PropertyLine = DirectCast(propertySetLine, LogicalLine).ContainingPropertyLine
                If Not IsNothing(containingPropertyLine) AndAlso containingPropertyLine.ShouldConvertToTargetLanguage Then
                    Dim variableName As String
                    If IsNothing(propertySetLine.VariableName) Then
                        variableName = "Value"
                    Else
                        variableName = propertySetLine.VariableName.Value
                    End If
                    If result2.ToUpper = variableName.ToUpper AndAlso variableName.ToUpper <> "VALUE" Then
                        Return "value"
                    End If
                End If
            End If

            If Not IsNothing(Definition) AndAlso Definition.IsArray() Then
                Dim leftParen As Token = NextLogicalToken()
                If Not IsNothing(leftParen) AndAlso leftParen.IsLeftParenToken Then
                    Dim leftParenToken As LeftParenToken = DirectCast(leftParen, LeftParenToken)
                    leftParenToken.ForArray = True
                    leftParenToken.MatchingRightParenToken.ForArray = True
                End If
            End If

            ' When the base rendering already ends in "()" and a "(" follows in the source, the
            ' empty pair is removed. For example, "GetItems()" followed by "(0)" becomes
            ' "GetItems" so the following parentheses supply the arguments.
            If result2.Length > 2 AndAlso Right(result2, 2) = "()" AndAlso Not IsNothing(NextLogicalToken) AndAlso NextLogicalToken.IsLeftParenToken Then
                result2 = result2.Substring(0, result2.Length - 2)
            End If
            If OutputRightParenAfterToken Then result2 = result2 & ")"

            ' A call with no arguments to a definition whose single parameter is a ParamArray gets
            ' an explicit null argument. For example, "Log()" becomes "Log(null)".
            If Not Definition Is Nothing Then
                If Definition.Arguments.ContentsCount = 1 Then
                    If DirectCast(Definition.Arguments(0), ArgumentDefinition).IsParamArray Then
                        Dim x As Integer = 0
                        If Not CallingArguments Is Nothing Then x = CallingArguments.ContentsCount
                        If x = 0 AndAlso result2 Like "*()" Then
                            result2 = Left(result2, result2.Length - 2) & "(null)"
                        End If
                    End If
                End If

                Dim result4 As String = Definition.FullName

                ' The constructor suffix is removed, so "System.Exception..ctor" becomes
                ' "System.Exception". For Thread, Exception and ArithmeticException, that fully
                ' qualified name replaces the rendered text. The Decimal check compares the
                ' unmodified FullName.
                result4 = Replace(result4, "..ctor", "")

                If result4 = "System.Threading.Thread" OrElse result4 = "System.Exception" OrElse _
                    result4 = "System.ArithmeticException" Then
                    result2 = result4
                End If

                If Definition.FullName = "System.Decimal" Then
                    result2 = result4
                End If

            End If

            Return result2
        Catch ex As Exception
            HandleException(ex)
            Return Me.Value.ToString()
        End Try
    End Function

    ''' <summary>
    ''' For "a(x)(y)" the second pair is flagged ForArray, so it is treated as an index into the
    ''' result of the first. Nothing happens when the first pair opens with Of, as in a generic type
    ''' argument list, or when either pair is unmatched.
    ''' </summary>
    Public Sub ChangeSecondParenthesisToBrackets()
        Dim nextToken As Token = Me.NextLogicalToken()
        If IsNothing(nextToken) Then Exit Sub
        If Not nextToken.IsLeftParenToken Then Exit Sub
        Dim nextNextToken As Token = nextToken.NextLogicalToken()
        If Not nextNextToken Is Nothing AndAlso nextNextToken.IsOfToken() Then Exit Sub
        nextToken = DirectCast(nextToken, LeftParenToken).MatchingRightParenToken()
        If IsNothing(nextToken) Then Exit Sub
        nextToken = nextToken.NextLogicalToken()
        If IsNothing(nextToken) Then Exit Sub
        If Not nextToken.IsLeftParenToken Then Exit Sub
        Dim rightParenToken As RightParenToken = DirectCast(nextToken, LeftParenToken).MatchingRightParenToken()
        If IsNothing(rightParenToken) Then Exit Sub
        DirectCast(nextToken, LeftParenToken).ForArray = True
        rightParenToken.ForArray = True
    End Sub

    ''' <summary>
    ''' An unresolved reference has no default property type, and IsTypeWithDefaultProperty then
    ''' reports False.
    ''' </summary>
    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        If Not IsNothing(Definition) Then Return Definition.DefaultPropertyType()
        Return Nothing
    End Function

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        If IsNothing(DefaultPropertyType) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Renders the argument list matched against the definition's parameters. If no arguments have
    ''' been parsed yet, it first runs a full resolution. An unresolved definition, or a
    ''' parameterless definition called with arguments, gets the arguments rendered as written.
    ''' </summary>
    Public Function CallingArgumentsToTargetLanguage() As String
        If IsNothing(CallingArguments) Then
            ResolveIdentifier(True)
            If IsNothing(CallingArguments) Then Return ""
        End If

        If Definition Is Nothing Then
            Return CallingArguments.ToTargetLanguage("")
        End If
        If (Definition.Arguments.ContentsCount = 0 AndAlso CallingArguments.ContentsCount > 0) Then
            Return CallingArguments.ToTargetLanguage("")
        End If

        Dim callingArgumentTokens As CallingArgumentTokenCollection
        Dim result As String = ""
        Dim i As Integer = 0
        Dim inParamArray As Boolean = False

        ' With more arguments than parameters, each argument is written in order. For J#, once an
        ' argument falls on a ParamArray parameter and its target type is not already an array,
        ' "new T[] {" is opened and closed after the last argument. For example, "F(1, 2)" against
        ' "ParamArray xs()" becomes "new T[] {1, 2}".
        If CallingArguments.ContentsCount > Definition.Arguments.ContentsCount Then
            For i = 0 To CallingArguments.ContentsCount - 1
                If i > 0 Then
                    result = result & ", "
                End If
                callingArgumentTokens = DirectCast(CallingArguments(i), CallingArgumentTokenCollection)
                If TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso Not inParamArray Then
                    Dim argumentDefinition As ArgumentDefinition = Nothing
                    If Definition.Arguments.ContentsCount - 1 >= i Then
                        argumentDefinition = DirectCast(Definition.Arguments.Contents(i), ArgumentDefinition)
                        If argumentDefinition.IsParamArray AndAlso Right("  " & callingArgumentTokens.TypeToTargetType, 2) <> "[]" Then
                            inParamArray = True
                            result = result & "new " & callingArgumentTokens.TypeToTargetType & "[] {"

                        End If
                    End If
                End If
                result = result & callingArgumentTokens.ToTargetLanguage("")
            Next

            If inParamArray Then
                result = result & "}"
            End If
            Return result
        End If

        ' Otherwise the declared parameters drive the output. Arguments are taken by name when any
        ' argument is named, else by position. A missing or empty argument becomes Type.Missing
        ' for an external type, or the parameter's DefaultValue text otherwise. For example,
        ' "F(1)" against "F(a, Optional b)" renders 1 followed by b's default.
        Dim useNamedArguments As Boolean = CallingArguments.HasNamedArguments

        i = 0
        result = ""
        Dim argDefinition2 As ArgumentDefinition
        For Each argDefinition2 In Definition.Arguments.Contents
            If i > 0 Then
                result = result & ", "
            End If
            If useNamedArguments Then
                callingArgumentTokens = CallingArguments.ArgumentNamed(argDefinition2.Name.Value)
            ElseIf i < CallingArguments.ContentsCount Then
                callingArgumentTokens = DirectCast(CallingArguments(i), CallingArgumentTokenCollection)
            Else
                callingArgumentTokens = Nothing
            End If
            If IsNothing(callingArgumentTokens) OrElse callingArgumentTokens.ContentsCount = 0 Then
                If argDefinition2.IsExternalType() Then
                    result = result & "Type.Missing"
                Else
                    result = result & argDefinition2.DefaultValue()
                End If
            Else

                Dim argumentType As IIdentifierDefinition = callingArgumentTokens.Type
                ' In J#, a single argument passed to a ParamArray parameter whose target type is
                ' not already an array is wrapped in its own "new T[] {...}".
                If TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso argDefinition2.IsParamArray AndAlso Not Right("  " & callingArgumentTokens.TypeToTargetType(), 2) = "[]" Then
                    result = result & "new " & callingArgumentTokens.TypeToTargetType() & "[] {" & callingArgumentTokens.ArgDefToTargetLanguage(argDefinition2) & "}"
                Else
                    result = result & callingArgumentTokens.ArgDefToTargetLanguage(argDefinition2)
                End If
            End If
            i = i + 1
        Next
        Return result
    End Function

    ''' <summary>
    ''' Resolves on demand when no definition is set yet. An unresolved reference, or one without a
    ''' declared type, reports Object.
    ''' </summary>
    Overrides Public Function SystemType() As System.Type
        If IsNothing(Definition) Then ResolveIdentifier(True)
        If IsNothing(Definition) Then
            Return GetType(Object)
        End If
        If IsNothing(Definition.Type) Then
            Return GetType(Object)
        End If
        Return Definition.Type.SystemType
    End Function

    ''' <summary>
    ''' For a definition that returns an array and is written as "GetArr(1)(0)", the second
    ''' parenthesis pair is flagged ForArray so it indexes the returned array. Any missing or
    ''' unmatched parenthesis leaves the tokens unchanged.
    ''' </summary>
    Public Sub FixFunctionReturningArray()
        If IsNothing(Definition) Then Exit Sub
        If Not Definition.IsArray() Then Exit Sub
        Dim leftParenToken As Token = NextLogicalToken()
        If IsNothing(leftParenToken) Then Exit Sub
        If Not leftParenToken.IsLeftParenToken Then Exit Sub
        Dim rightParenToken As RightParenToken = DirectCast(leftParenToken, LeftParenToken).MatchingRightParenToken()
        If IsNothing(rightParenToken) Then Exit Sub
        leftParenToken = rightParenToken.NextLogicalToken()
        If IsNothing(leftParenToken) Then Exit Sub
        If Not leftParenToken.IsLeftParenToken Then Exit Sub
        Dim leftParen2Token As LeftParenToken = DirectCast(leftParenToken, LeftParenToken)
        leftParen2Token.ForArray = True
        rightParenToken = leftParen2Token.MatchingRightParenToken()
        If IsNothing(rightParenToken) Then Exit Sub
        rightParenToken.ForArray = True
    End Sub

    ''' <summary>
    ''' Sets both the following "(" and its matching ")" to the given value. Nothing changes when no
    ''' "(" follows or it has no matching ")".
    ''' </summary>
    Public Sub SetParenthesisForArray(ByVal bool As Boolean)
        Dim nextToken As Token = NextLogicalToken()
        If Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken Then
            Dim leftParenToken As LeftParenToken = DirectCast(nextToken, LeftParenToken)
            Dim rightParenToken As RightParenToken = leftParenToken.MatchingRightParenToken()
            If Not rightParenToken Is Nothing Then
                leftParenToken.ForArray = bool
                rightParenToken.ForArray = bool
            End If
        End If
    End Sub

    ''' <summary>
    ''' ReferencesDefaultProperty already confirmed that a "(" follows, so the cast is valid and the
    ''' pair is flagged as a default-property index.
    ''' </summary>
    Public Sub FixDefaultPropertyReference()
        If Not ReferencesDefaultProperty() Then Exit Sub
        Dim leftParenToken As LeftParenToken = DirectCast(NextLogicalToken(), LeftParenToken)
        leftParenToken.ForArray = True
        leftParenToken.MatchingRightParenToken.ForArray = True
    End Sub

End Class
