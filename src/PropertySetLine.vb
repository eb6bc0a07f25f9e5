''' <summary>
''' Holds the name token for property names and the Set accessor line of a VB property.
''' PropertyNameToken reports itself as a property name and not as a method name. PropertySetLine
''' matches lines with a Set token and parses the value parameter, whether it is explicit, marked
''' ByVal, untyped or omitted. On conversion it emits a bare "set" accessor for convertible C#
''' properties. Otherwise it emits a void setter method whose parameters are the containing
''' property's arguments followed by the value parameter. An omitted or untyped parameter sets
''' IsInferredType, which InsertVBCodeProblems then reports.
''' </summary>
Public NotInheritable Class PropertyNameToken
    Inherits RoutineNameToken

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    '---------------------------------------
    '--- queries
    '---------------------------------------
    Public Overrides Function IsPropertyNameToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsMethodNameToken() As Boolean
        Return False
    End Function

End Class

''' <summary>
''' The Set accessor line. Modifiers come from the shared base class, and the value parameter is
''' described by the three fields below.
''' </summary>
Public NotInheritable Class PropertySetLine
    Inherits PropertyGetOrSetLine

    ''' <summary>
    ''' The setter's parameter name, either parsed from the source or made up as "value" when no
    ''' parameter list is given.
    ''' </summary>
    Private m_VariableName As VariableNameToken

    ''' <summary>
    ''' The parameter type written after As. It is Nothing when the As clause is missing, or when
    ''' the property itself has no type.
    ''' </summary>
    Private m_TypeName As TypeNameToken

    ''' <summary>
    ''' True when the parameter type was not written explicitly, either because the parameter list
    ''' was omitted or because the As clause is missing.
    ''' </summary>
    Private m_IsInferredType As Boolean

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '---------------------------------------
    '--- properties
    '---------------------------------------
    Public Property IsInferredType() As Boolean
        Get
            Return Me.m_IsInferredType
        End Get
        Set(Value As Boolean)
            Me.m_IsInferredType = Value
        End Set
    End Property

    Public Property VariableName() As VariableNameToken
        Get
            Return Me.m_VariableName
        End Get
        Set(Value As VariableNameToken)
            Me.m_VariableName = Value
        End Set
    End Property

    Public Property TypeName() As TypeNameToken
        Get
            Return Me.m_TypeName
        End Get
        Set(Value As TypeNameToken)
            Me.m_TypeName = Value
        End Set
    End Property

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            If u.Tokens.AnyTokenIs(GetType(SetToken)) Then
                Return True
            End If

            Return False
        End Get
    End Property

    '---------------------------------------
    '--- is
    '---------------------------------------
    Public Overrides Function IsPropertySetLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        'ex: Set
        'ex: Set(ByVal Value As String)
        'ex: Set(Value As String)
        Dim setIndex As Integer
        Dim typeIndex As Integer
        Dim nameIndex As Integer

        ' Modifiers are taken the same way as in the Get line, from every token in front of the
        ' Set keyword.
        setIndex = Me.IndexOfFirstTokenType(GetType(SetToken))
        If setIndex = -1 Then
            Return False
        End If

        If setIndex > 0 Then
            Me.Modifiers = New ModifierTokenCollection(Me.Tokens, 0, setIndex - 1)
        End If

        ' When Set is the last token, as in a bare "Set" (setIndex 0, token count 1), there is no
        ' parameter list. A "value" parameter is then built with the property's type, and a
        ' VariableDefinition pointing at this line is attached by hand, as a parsed parameter
        ' would carry one.
        If Me.LogicalTokenCount = setIndex + 1 Then
            'no parameter given, so it is the implicit "value" of the property's type
            Me.VariableName = New VariableNameToken(Me.FirstLogicalToken.LogicalLineTokenCollection, 0, "value", False)
            Me.IsInferredType = True
            ' If the property's type is Nothing, the cast passes Nothing through.
            Me.TypeName = CType(Me.ContainingPropertyLine.Type, TypeNameToken)
            Dim definition As VariableDefinition = New VariableDefinition()
            definition.Name = Me.VariableName
            definition.Type = Me.TypeName
            definition.Line = Me
            Me.VariableName.Definition = definition
            Return True
        End If

        ' After Set, only a left parenthesis is accepted; any other token fails the parse.
        If Not Me.Tokens.Token(setIndex + 1).IsLeftParenToken Then
            Return False
        End If

        ' The name is at setIndex+2, or at setIndex+3 when ByVal comes first. For example, in
        ' "Set(ByVal Value As String)" with Set at 0, the name index is 3 and the type index is 5.
        If Not Me.Tokens.Token(setIndex + 2).IsByValToken Then
            Me.VariableName = New VariableNameToken(Me.Tokens.Token(setIndex + 2))
            nameIndex = setIndex + 2
        Else
            Me.VariableName = New VariableNameToken(Me.Tokens.Token(setIndex + 3))
            nameIndex = setIndex + 3
        End If

        Me.IsInferredType = False
        ' Without As, as in "Set(Value)", the type stays Nothing and the type index falls back to
        ' the name index.
        If Not Me.Tokens.Token(nameIndex + 1).IsAsToken Then
            Me.IsInferredType = True
            Me.TypeName = Nothing
            typeIndex = nameIndex
        Else
            Me.TypeName = New TypeNameToken(Me.Tokens.Token(nameIndex + 2))
            typeIndex = nameIndex + 2
        End If

        Me.VariableName.Definition = New VariableDefinition(Me, nameIndex, typeIndex)
        Return True
    End Function

    '---------------------------------------
    '--- conversion
    '---------------------------------------
    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim parameters As String
        Dim modifierText As String
        Dim containingLine As PropertyLine = Me.ContainingPropertyLine
        Dim code As System.Text.StringBuilder

        ' For C#, a convertible property gets only the accessor keyword, prefixed by the Set
        ' line's own modifiers when present.
        If containingLine.ShouldConvertToTargetLanguage AndAlso
            ModJSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            If Not Me.Modifiers Is Nothing Then
                Return Me.Modifiers.ToTargetLanguage() + " set"
            End If
            Return "set"
        End If

        ' Otherwise a setter method is built from the containing property's modifiers (Shared
        ' forced in a module) and its arguments.
        containingLine.ForceSharedIfInModule()
        parameters = containingLine.Arguments.ToTargetLanguage()
        modifierText = containingLine.Modifiers.ToTargetLanguage()
        code = New System.Text.StringBuilder()

        If modifierText <> "" Then
            code.Append(modifierText)
            code.Append(" ")
        End If

        ' The parameter type is chosen in this order: the explicit type, then the property's type,
        ' then TargetObjectClass. For example, "Set(v)" on a property whose type renders as T
        ' gives "T v", appended after ", " when the property has arguments.
        If Not IsNothing(Me.VariableName) Then
            If parameters <> "" Then
                parameters += ", "
            End If
            If IsNothing(Me.TypeName) Then
                If Not IsNothing(containingLine.Type) Then
                    parameters += containingLine.Type.ToTargetLanguage()
                Else
                    parameters += ModJSharp.TargetObjectClass
                End If
            Else
                parameters += Me.TypeName.ToTargetLanguage()
            End If
            parameters = parameters + " " + Me.VariableName.ToTargetLanguage()
        Else
            ' When no parameter name was parsed, the parameter is named "value" and typed with the
            ' parsed TypeName.
            If parameters <> "" Then
                parameters += ", "
            End If
            parameters = parameters + Me.TypeName.ToTargetLanguage() + " value"
        End If

        ' C# uses "void Set" followed by the name unchanged. Other targets use "void set_" with
        ' the first character uppercased, so "count" becomes "void set_Count".
        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            code.Append("void Set")
            code.Append(containingLine.Name.ToTargetLanguage())
        Else
            code.Append("void set_")
            code.Append(Left(containingLine.Name.ToTargetLanguage(), 1).ToUpper())
            If containingLine.Name.ToTargetLanguage().Length > 1 Then
                'combine the first character with the rest
                code.Append(Mid(containingLine.Name.ToTargetLanguage(), 2))
            End If
        End If
        code.Append("(")
        code.Append(parameters)
        code.Append(")")

        ' Only the signature is returned; no brace or body is added here.
        Return code.ToString()
    End Function

    '---------------------------------------
    '--- code problems
    '---------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' An omitted or untyped Set parameter records an Untyped_Property_Set problem, naming the
        ' containing property.
        If Me.IsInferredType Then
            Dim containingLine As PropertyLine = Me.ContainingPropertyLine
            InsertLineProblem(Me, ProblemTypes.Untyped_Property_Set, SubstituteLongDescription(ProblemTypes.Untyped_Property_Set, containingLine.Name.Value))
        End If
    End Sub

End Class
