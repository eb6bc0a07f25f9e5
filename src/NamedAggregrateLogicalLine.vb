' Shared base for declaration lines that carry a name, such as modules, functions and properties.
' Each subclass supplies its keyword token type, modifier collection and name token, and `Parse`
' uses them to split the line into modifiers, name, generic arguments, argument list, return type
' (with attributes, generic or array suffix), `Implements` and `Handles`. `InsertVBCodeProblems`
' then reports untyped returns and arguments and implementations whose name differs from the
' interface member. `Labels`, `Arguments` and `Implements` are created empty on first read.
Option Explicit On 

Public MustInherit Class NamedAggregrateLogicalLine : Inherits AggregateLogicalLine
    Private m_Name As AggregateNameToken
    Private m_Modifiers As ModifierTokenCollection
    ''' <summary>
    ''' Holds the `(Of ...)` group right after the name, both parentheses included.
    ''' </summary>
    Private _genericArguments As TokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    Private m_Type As IIdentifierDefinition
    Private _returnGenericDefinition As GenericTypeDefinitionCollection
    Private m_Implements As ImplementsTokenCollection
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_TypeAttributes As ReturnAttributeTokenCollection
    Private m_Labels As Hashtable
    ''' <summary>
    ''' Set only when a required return type was missing and `Object` was filled in.
    ''' </summary>
    Private m_IsInferredType As Boolean

    Protected MustOverride Function CreateNameToken(ByVal t As Token) As AggregateNameToken
    Protected MustOverride ReadOnly Property IdentifyingTokenType() As System.Type
    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection

    Protected Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The name is added to the project identifiers straight after the base constructor, so `Name`
    ''' must already be set as an `IdentifierToken` by then.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
        Project.Identifiers.Add(CType(Name, IdentifierToken))
    End Sub

    Public Property ReturnGenericDefinition() As GenericTypeDefinitionCollection
        Get
            Return _returnGenericDefinition
        End Get
        Set(ByVal Value As GenericTypeDefinitionCollection)
            _returnGenericDefinition = Value
        End Set
    End Property

    Public Property TypeAttributes() As ReturnAttributeTokenCollection
        Get
            Return m_TypeAttributes
        End Get
        Set(ByVal Value As ReturnAttributeTokenCollection)
            m_TypeAttributes = Value
        End Set
    End Property

    Public Property GenericArguments() As TokenCollection
        Get
            Return _genericArguments
        End Get
        Set(ByVal Value As TokenCollection)
            _genericArguments = Value
        End Set
    End Property

    Public Property IsInferredType() As Boolean
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal Value As Boolean)
            m_IsInferredType = Value
        End Set
    End Property

    Public Property Labels() As Hashtable
        Get
            ' Created on first read, so callers never see `Nothing` unless they assign it.
            If IsNothing(m_Labels) Then
                m_Labels = New Hashtable
            End If
            Return m_Labels
        End Get
        Set(ByVal Value As Hashtable)
            m_Labels = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property


    Public Property Name() As AggregateNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As AggregateNameToken)
            m_Name = Value
        End Set
    End Property

    Public Overrides Function IsNamedAggregateLogicalLine() As Boolean
        Return True
    End Function

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            ' `Parse` may clear this, but the getter then returns a fresh empty collection, so
            ' loops such as the one in `InsertVBCodeProblems` always get a list.
            If IsNothing(m_Arguments) Then m_Arguments = New ArgumentDefinitionCollection
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    Public Property [Implements]() As ImplementsTokenCollection
        Get
            If IsNothing(m_Implements) Then m_Implements = New ImplementsTokenCollection
            Return m_Implements
        End Get
        Set(ByVal Value As ImplementsTokenCollection)
            m_Implements = Value
        End Set
    End Property

    ''' <summary>
    ''' Subclasses that need a return type override this; when true, a missing `As` yields an
    ''' inferred `Object`.
    ''' </summary>
    Protected Overridable Function ReturnTypeRequired() As Boolean
        Return False
    End Function

    Protected Overrides Function Parse() As Boolean
        Dim typeNameIndex As Integer
        Dim t As Token
        Dim rightParenIndex As Integer, leftParenIndex As Integer
        Dim i As Integer
        Dim implementsIndex As Integer
        Dim handlesIndex As Integer
        Dim nameToken As Token
        Dim thisToken As Token
        Dim returnNameIndex As Integer
        Dim specialParams() As Object
        Dim rightStopIndex As Integer
        Dim rp As RightParenToken
        Dim ir As IdentifierReferenceToken
        Dim lp As LeftParenToken

        ' At least the keyword and a name are needed.
        If LogicalTokenCount < 2 Then Return False
        If IsRoutineLineAbstract() Then
            CType(Me, RoutineLineAbstract).CheckForExternalRoutine()
        End If

        ' get starting point for name
        typeNameIndex = Me.IndexOfFirstTokenType(Me.IdentifyingTokenType)
        ' The name is taken as the token right after this keyword, so a line without the
        ' subclass's keyword can't be parsed.
        If typeNameIndex = -1 Then Return False

        ' get first token
        t = Me.FirstLogicalToken
        If IsNothing(t) Then Return False

        ' Modifiers run from the first logical token up to just before the keyword. For example,
        ' in "Public Shared Function F" the keyword sits at 2, so tokens 0..1 are the modifiers;
        ' if the keyword comes first, the range is 0..-1.
        Me.Modifiers = Me.CreateModifierCollection(Me.Tokens, t.LogicalLineIndex, typeNameIndex - 1)
        If Me.Modifiers.IsDefault Then
            ' if we have a bunch of property lines, nominate
            ' the default by brute-force
            containingTypeLine.DefaultProperty = CType(Me, PropertyLine)
        End If
        specialParams = New Object() {CType(Me.Tokens.Contents(typeNameIndex + 1), Token)}
        nameToken = CType(Me.Tokens.Contents(typeNameIndex + 1), Token)
        ' The subclass factory wraps the token that follows the keyword.
        Me.Name = Me.createNameToken(nameToken)

        ' Type lines carry only modifiers and a name, so parsing ends here for them.
        If Me.IsTypeLine() Then Return True

        ' check for generic definition
        thisToken = nameToken.NextLogicalToken
        If Not thisToken Is Nothing Then
            If thisToken.IsLeftParenToken() Then
                lp = CType(thisToken, LeftParenToken)
                thisToken = thisToken.NextLogicalToken
                If Not thisToken Is Nothing Then
                    If thisToken.IsOfToken Then
                        rp = lp.MatchingRightParenToken
                        If Not rp Is Nothing Then
                            Me.GenericArguments = New TokenCollection(Me.Tokens, lp.LogicalLineIndex, rp.LogicalLineIndex)
                            thisToken = rp.NextLogicalToken
                            If Not thisToken Is Nothing Then
                                If thisToken.IsLeftParenToken Then
                                    leftParenIndex = thisToken.LogicalLineIndex
                                    rightParenIndex = CType(thisToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex
                                    GoTo G1
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Without an argument list the getter later gives an empty collection, so the line reads
        ' as taking zero arguments.
        Me.Arguments = Nothing
        ' With no left parenthesis right after the name, rightParenIndex stays 0, so any As token
        ' found below counts as a return type; "Property P As Integer()" has no argument list.
        leftParenIndex = Me.IndexOfFirstTokenType(GetType(LeftParenToken))
        rightParenIndex = 0
        ' The parenthesis counts as an argument list only when it is the very token after the
        ' name.
        If leftParenIndex <> -1 AndAlso Me.Tokens.Contents(leftParenIndex) Is nameToken.NextLogicalToken Then
            rightParenIndex = CType(Me.Tokens.Contents(leftParenIndex), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
            ' An unmatched parenthesis makes the whole line fail to parse.
            If rightParenIndex = -1 Then
                Return False
            End If
            ' Empty parentheses, as in "F()", build no collection. In "Function F(a)" the left
            ' parenthesis is at 2 and the right at 4, so the arguments span 3..3.
            If leftParenIndex <> rightParenIndex - 1 Then
G1:
                Me.Arguments = New ArgumentDefinitionCollection(Me, leftParenIndex + 1, rightParenIndex - 1)
            End If
        End If

        Me.Type = Nothing
        Me.IsInferredType = False
        ' The last `As` is the return type only when it lies beyond the argument list. In
        ' "Function F(a As Integer)" the `As` at 4 comes before the `)` at 6, so no return type is
        ' read.
        typeNameIndex = Me.IndexOfLastTokenType(GetType(AsToken))
        If typeNameIndex = -1 OrElse typeNameIndex < rightParenIndex Then
            ' no type specified
            If ReturnTypeRequired() Then
                ' The inferred `Object` is placed at the last logical token and flagged, so
                ' `InsertVBCodeProblems` can report the line as untyped.
                Me.Type = New TypeNameToken(Me.Tokens, Me.LastLogicalTokenIndex, "Object", Me.LastLogicalToken.IsInAttribute)
                Me.isInferredType = True
            End If
            GoTo G3
        End If

        ' An `As` with nothing after it has no type name, so parsing fails.
        If typeNameIndex = Me.Tokens.ContentsCount - 1 Then
            Return False
        End If
        ' For "As <Attr> Integer", the scan runs to the attribute end token, stopping one short of
        ' the last token. The type name is the token just after it.
        If Me.Tokens.Token(typeNameIndex + 1).IsAttributeStartToken() Then
            i = typeNameIndex + 2
            While i < Me.Tokens.ContentsCount - 1 AndAlso Not Me.Tokens.Token(i).IsAttributeEndToken()
                i = i + 1
            End While
            Me.TypeAttributes = New ReturnAttributeTokenCollection(Me.Tokens, typeNameIndex + 1, i)
            returnNameIndex = i + 1
        Else
            returnNameIndex = typeNameIndex + 1
        End If
        Me.Type = New TypeNameToken(Me.Tokens.Token(returnNameIndex))
        ' A parenthesis after the type name is either a generic `(Of ...)` or array bounds, both
        ' closed by the last right parenthesis on the line. For example, "As List(Of String)"
        ' gives a generic definition from `Of` up to just before that parenthesis.
        If returnNameIndex + 1 < TokenCount AndAlso Me.Token(returnNameIndex + 1).IsLeftParenToken() Then
            rightStopIndex = Me.IndexOfLastTokenType(GetType(RightParenToken))
            If Me.Token(returnNameIndex + 2).IsOfToken() Then
                Me.ReturnGenericDefinition = New GenericTypeDefinitionCollection(Me, returnNameIndex + 2, rightStopIndex - 1)
            Else
                Me.ArrayDefinition = New ArrayDefinitionTokenCollection(Me.Tokens, returnNameIndex + 1, rightStopIndex)
            End If
        End If
G3:
        ' Only the token right after the last `Implements` keyword is taken. It is added to
        ' `Implements` and removed from the general identifier-reference list.
        implementsIndex = Me.IndexOfLastTokenType(GetType(ImplementsToken))
        If implementsIndex = -1 Then
            ' not provided
        Else
            ' `Implements` as the final token has no target, so parsing fails.
            If implementsIndex = Me.Tokens.ContentsCount - 1 Then
                Return False
            End If
            ir = CType(Me.Tokens.Contents(implementsIndex + 1), IdentifierReferenceToken)
            Me.Implements.Add(ir)
            ir.RemoveFromIdentifierReferenceTokens()
        End If

        handlesIndex = Me.IndexOfLastTokenType(GetType(HandlesToken))
        If handlesIndex = -1 Then
            ' nothing provided
            Return True
        Else
            ' `Handles` parsing is passed to `SubLine.ParseHandles`, starting after the keyword,
            ' and its result becomes the result of `Parse`.
            Return CType(Me, SubLine).ParseHandles(handlesIndex + 1)
        End If
    End Function

    Public Overridable ReadOnly Property TakesArguments() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsStartupObject() As Boolean
        Get
            Dim bOK As Boolean

            ' VS2005 projects never report a startup object here.
            If project.IsVS2005 Then
                bOK = False

            ElseIf Me.Name.FullyQualifiedName.ToUpper = project.StartupObject.ToUpper AndAlso Not Me.Identifiers.Contains("MAIN") Then
                bOK = True
            End If

            Return bOK
        End Get
    End Property

    Public Sub ForceSharedIfInModule()
        ' Only lines with no containing type, or directly inside a namespace, are considered, and
        ' `Shared` is forced only when the name carries a module name.
        If Me.ContainingTypeLine Is Nothing OrElse Me.ContainingTypeLine.IsNamespaceLine Then
            If Not Me.Name.ModuleName = "" Then
                Me.Modifiers.ForceShared()
            End If
        End If
    End Sub

    Public Overrides Sub InsertVBCodeProblems()
        ' Base problems are recorded first, then this line's untyped return, untyped arguments and
        ' implementation-name mismatch.
        MyBase.InsertVBCodeProblems()
        ' Only a return type that was required and filled in as `Object` is reported, as a
        ' function or property problem depending on the line kind.
        If Me.ReturnTypeRequired AndAlso Me.IsInferredType Then
            If Me.IsFunctionLine Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Function, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Function, CType(Me.Name, IdentifierToken).Value))
            End If
            If Me.IsPropertyLine Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Property, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Property, CType(Me.Name, IdentifierToken).Value))
            End If
        End If
        Dim arg As ArgumentDefinition
        For Each arg In Me.Arguments.Contents
            If arg.IsUntyped Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Argument, CType(arg.Name, IdentifierToken).Value))
            End If
        Next

        If Me.IsNameDifferentFromInterfaceName() Then
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Interface_Implementation_Method_Different_Name, "")
        End If

    End Sub

    ''' <summary>
    ''' Each implemented member's last name part is compared with this line's name, ignoring case.
    ''' For example, "Sub Foo() Implements IX.Bar" compares `BAR` with `FOO` and returns `True`;
    ''' with no `Implements` entries the result is `False`.
    ''' </summary>
    Public Function IsNameDifferentFromInterfaceName() As Boolean
        Dim ir As IdentifierReferenceToken
        For Each ir In Me.Implements.Contents
            If ir.LastTerm.Term.ToUpper <> CType(Me.Name, IdentifierToken).Value.ToUpper Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The return attributes end with a line break so they sit on their own line above the
    ''' declaration; with none, nothing is emitted.
    ''' </summary>
    Public Function TypeAttributesToTargetLanguage() As String
        If IsNothing(m_TypeAttributes) Then
            Return ""
        End If
        Return Me.TypeAttributes.ToTargetLanguage("") & vbCrLf
    End Function

End Class
