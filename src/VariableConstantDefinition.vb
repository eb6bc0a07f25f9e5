' Parses a declaration line into one definition per comma-separated name and renders initializers
' as target-language text. A VariableConstantDeclarationLine's Parse collects the leading
' modifiers and skips the defining keyword. It then has its definition collection split the
' remaining tokens at top-level commas, and each piece becomes a VariableConstantDefinition that
' locates its name, array bounds, type and initializer by token index. A name left without a type
' takes the type of the next typed name on the line, or Object. Definitions can also be built from
' reflected parameters, whose default values become literal tokens.
Option Explicit On 

''' <summary>
''' Tokens of one initializer after "="; when LiteralValue is set, it replaces the output derived
''' from these tokens.
''' </summary>
Public MustInherit Class VariableConstantInitializerTokenCollection : Inherits StatementTokenCollection
    Private m_LiteralValue As String

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function IsVariableConstantInitializerTokenCollection() As Boolean
        Return True
    End Function

    Public Property LiteralValue() As String
        Get
            Return m_LiteralValue
        End Get
        Set(ByVal Value As String)
            m_LiteralValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Output choice: a set LiteralValue is returned as is. Otherwise, a single token whose
    ''' Definition casts to ConstantNameToken yields that constant's own initializer text, and a
    ''' failed cast falls through to the general path. Anything else is the base translation, with
    ''' the "new" completion described below.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim tokens() As String

        If Me.LiteralValue Is Nothing Then
            If Me.ContentsCount = 1 Then
                Try
                    Return CType(Me.Contents(0).Definition, ConstantNameToken).Definition.Value.ToTargetLanguage
                Catch
                End Try
            End If
            Dim s As String
            s = MyBase.ToTargetLanguage()
            ' Splitting on spaces: "new Foo" gives two parts with no trailing ")", so it
            ' becomes "new Foo()". "new Foo(1)" ends in ")" and the array "new int[5]" in "]", and
            ' both are left as is.
            tokens = s.Split(New [Char]() {" "c})
            If tokens.Length = 2 AndAlso tokens(0) = "new" AndAlso Not tokens(1) Like "*)" AndAlso Not tokens(1) Like "*]" Then
                s = "new " & tokens(1) & "()"
            End If
            Return s
        Else
            Return Me.LiteralValue
        End If
    End Function

End Class

''' <summary>
''' Splits declaration tokens into pieces, one per name; subclasses decide through AddDefinition
''' what each piece becomes.
''' </summary>
Public MustInherit Class VariableConstantDefinitionCollection : Inherits VBConverterObjectCollection

    Protected MustOverride Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' A comma splits definitions only when no parenthesis or array bracket is open, so "a(1, 2),
    ''' b" gives "a(1, 2)" and "b". Attribute blocks are skipped whole, so commas inside them never
    ''' split. The last piece runs from just after the final top-level comma to endIndex, so a line
    ''' with no top-level comma yields a single definition.
    ''' </summary>
    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()

        'Split the string into a vector of strings
        'Each component string consists of the tokens
        'for a single variable declaration within the declaration line
        'Separate variable declarations are separated by commas.
        Dim i As Integer
        Dim t As Token
        Dim thisComponentStartIndex As Integer
        Dim thisComponentEndIndex As Integer

        Dim parenCount As Integer = 0
        Dim bracketCount As Integer = 0

        thisComponentStartIndex = startIndex
        For i = startIndex To endIndex
            t = CType(line.Tokens.Contents(i), Token)

            If t.IsAttributeStartToken Then
                ' When no attribute end token follows, the scan goes on and treats the start token
                ' as an ordinary token.
                For k As Integer = i + 1 To endIndex
                    If line.Tokens(k).IsAttributeEndToken Then
                        ' Moving i to the end token's index and jumping to [continue] makes Next
                        ' resume at the token after the attribute.
                        i = k
                        GoTo [continue]
                    End If
                Next
            End If

            If t.IsArrayStartToken Then bracketCount += 1
            If t.IsArrayEndToken Then bracketCount -= 1
            If t.IsLeftParenToken Then parenCount += 1
            If t.IsRightParenToken Then parenCount -= 1

            If t.IsCommaToken AndAlso bracketCount = 0 AndAlso parenCount = 0 Then
                ' We found a variable or constant definition

                thisComponentEndIndex = i - 1

                Me.AddDefinition(line, thisComponentStartIndex, thisComponentEndIndex)

                thisComponentStartIndex = i + 1
            End If
[continue]:
        Next

        Me.AddDefinition(line, thisComponentStartIndex, endIndex)
        Exit Sub

    End Sub

    Protected MustOverride Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

End Class

''' <summary>
''' One declared name together with its type, array bounds, constructor arguments, initializer and
''' attributes, each located by token index within its line.
''' </summary>
Public MustInherit Class VariableConstantDefinition : Inherits VBConverterObject
    Private m_Name As VariableConstantNameToken           'The name token for this value
    Private m_Type As IIdentifierDefinition           '.type of this value
    Private m_Value As VariableConstantInitializerTokenCollection           'The value/initializer of this variable or constant declaration
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_Line As LogicalLine                  'The logicalLine in which this VariableConstantDefinition occurs
    Private m_StartIndex As Integer                    'The starting index (in m_Line.Tokens) of the first token
    '  that is part of this VariableConstantDefinition
    Private m_EndIndex As Integer                      'The ending index
    ''' <summary>
    ''' True for "As New T"; then parentheses after T are read as constructor Arguments, not as
    ''' array bounds.
    ''' </summary>
    Private m_HasNewBeforeType As Boolean
    Private m_Arguments As ArgumentCollection
    Private m_Attributes As AttributeTokenCollection
    ''' <summary>
    ''' Set True when the type is to be inferred from an initializer or was defaulted to Object by
    ''' Parse; "= New T" resets it to False.
    ''' </summary>
    Private m_IsInferredType As Boolean
    ''' <summary>
    ''' The "(Of ...)" tokens after the declared type, from "(" to its matching ")".
    ''' </summary>
    Private m_GenericTypeValues As TokenCollection

    Protected Property GenericTypeValues() As TokenCollection
        Get
            Return Me.m_GenericTypeValues
        End Get
        Set(ByVal Value As TokenCollection)
            Me.m_GenericTypeValues = Value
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

    Public Property Attributes() As AttributeTokenCollection
        Get
            Return m_Attributes
        End Get
        Set(ByVal Value As AttributeTokenCollection)
            m_Attributes = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property never returns Nothing: when no collection is stored, even after it was
    ''' set to Nothing, an empty one is created.
    ''' </summary>
    Public Property Arguments() As ArgumentCollection
        Get
            If IsNothing(m_Arguments) Then
                m_Arguments = New ArgumentCollection
            End If
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Property HasNewBeforeType() As Boolean
        Get
            Return m_HasNewBeforeType
        End Get
        Set(ByVal Value As Boolean)
            m_HasNewBeforeType = Value
        End Set
    End Property

    ''' <summary>
    ''' Subclasses return True when an initializer is mandatory; the constructor then flags a parse
    ''' error if no top-level "=" is found.
    ''' </summary>
    Protected Overridable ReadOnly Property ValueRequired() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Counts parentheses from startPos and returns the index where the count first falls back to
    ''' zero, so "( 1 , ( 2 ) )" started at the first "(" gives the last ")". If they never balance
    ''' by EndIndex, the For loop leaves i at EndIndex + 1. It depends on Line and EndIndex, which
    ''' the constructor assigns before calling it.
    ''' </summary>
    Private ReadOnly Property IndexOfClosingParen(ByVal startPos As Integer) As Integer
        Get
            Dim t As Token
            Dim i As Integer
            Dim parenCount As Integer

            parenCount = 0
            For i = startPos To EndIndex
                t = CType(Line.Tokens.Contents(i), Token)
                If t.IsLeftParenToken Then
                    parenCount += 1
                End If
                If t.IsRightParenToken Then
                    parenCount -= 1
                    If parenCount = 0 Then
                        Exit For
                    End If
                End If
            Next
            IndexOfClosingParen = i
        End Get
    End Property

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Parsing order: an optional leading attribute block, then the name, skipping ReadOnly,
    ''' WriteOnly, WithEvents, Optional, ByRef/ByVal and ParamArray. Next come the array bounds
    ''' after the name, then the type from a type character, an As clause or the initializer. Last
    ''' is the initializer after the first top-level "=", and the name is then registered with the
    ''' project.
    ''' </summary>
    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Me.m_Name = Nothing
        Me.m_Type = Nothing
        Me.m_Value = Nothing
        Me.m_ArrayDefinition = Nothing
        Me.m_Attributes = Nothing

        Me.m_Line = line
        Me.m_StartIndex = startIndex
        Me.m_EndIndex = endIndex

        Dim iName As Integer 'index of name of definition
        Dim iLeft As Integer
        Dim parenCount As Integer
        Dim t As Token

        t = CType(line.Tokens(startIndex), Token)

        ' Attribute tokens, from the start token through the end token, are gathered by
        ' NextLogicalToken. If the line runs out first, every remaining token is taken and t
        ' becomes Nothing.
        If t.IsAttributeStartToken Then
            Me.m_Attributes = New AttributeTokenCollection

            Do Until t.IsAttributeEndToken
                Me.m_Attributes.Add(t)
                t = t.NextLogicalToken
                If IsNothing(t) Then
                    Exit Do
                End If
            Loop

            If Not IsNothing(t) Then
                Me.m_Attributes.Add(t)
                t = t.NextLogicalToken
            End If
        End If

        ' If t is Nothing or every token is a skipped keyword, iName stays 0 and the line's first
        ' token is used as the name.
        iName = 0
        Do Until IsNothing(t)
            If Not t.IsReadOnlyToken AndAlso _
                Not t.IsWriteOnlyToken AndAlso _
                Not t.IsWithEventsToken AndAlso _
                Not t.IsOptionalToken AndAlso _
                Not t.IsByRefOrByValToken AndAlso _
                Not t.IsParamArrayToken Then
                iName = t.LogicalLineIndex
                Exit Do
            End If
            t = t.NextLogicalToken
        Loop

        t = CType(line.Tokens.Contents(iName), Token)
        ' The declared name is removed from identifier references, and CreateNameToken builds the
        ' subclass's name token, whose Definition is pointed back here.
        t.RemoveFromIdentifierReferenceTokens()

        Me.m_Name = Me.CreateNameToken(t)

        Me.m_Name.Definition = Me
        Me.IsInferredType = False

        ' Consecutive parenthesis groups after the name are absorbed, so "a(2)(3)" records one
        ' ArrayDefinition from the first "(" to the last ")".
        If iName + 1 < endIndex Then
            ' Collect any array declarations for the variable name
            Dim cindex As Integer
            cindex = iName + 1
            If line.Tokens.Token(cindex).IsLeftParenToken Then
                Do
                    iLeft = Me.IndexOfClosingParen(cindex)
                    If iLeft < endIndex AndAlso line.Tokens.Token(iLeft + 1).IsLeftParenToken Then
                        cindex = iLeft + 1
                    Else
                        Exit Do
                    End If
                Loop
                Me.m_ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, iName + 1, iLeft)
            End If
        End If

        ' When the name's last character passes IsTypeCharacter, GetTypeFromCharacter supplies the
        ' type name, placed at the name token's position, and the As clause is not examined.
        If IsTypeCharacter(Right(CType(Me.m_Name, IdentifierToken).Value, 1)) Then
            Dim tnt As TypeNameToken
            Dim tn As String
            tn = GetTypeFromCharacter(Right(CType(Me.m_Name, IdentifierToken).Value, 1))
            tnt = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, tn, Me.m_Name.IsInAttribute)
            Me.m_Type = tnt
        Else
            ' Now collect the variable type
            Dim iAs As Integer
            ' An As found beyond endIndex belongs to a later declaration on the same line, so it
            ' counts as absent.
            iAs = line(GetType(AsToken), startIndex)   'scan for As keyword
            Dim iType As Integer
            If iAs = -1 OrElse iAs > endIndex Then
                ' Variable type is not declared, try to infer it from initializer

                If iName + 2 <= endIndex Then

                    Me.IsInferredType = True

                    If CType(line.Tokens.Contents.Item(iName + 1), Token).IsEqualsToken Then

                        If CType(line.Tokens.Contents.Item(iName + 2), Token).IsNewToken Then
                            If iName + 3 <= endIndex Then
                                Me.m_Type = New TypeNameToken(CType(line.Tokens.Contents.Item(iName + 3), Token))
                                Me.IsInferredType = False
                            End If

                        ElseIf iName + 2 <= endIndex Then

                            Dim tn As Token = line.Tokens.Token(iName + 2)

                            If tn.IsStringToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "String", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsIntegerTypeToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Integer", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsDecimalToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Decimal", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsFloatingPointToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Double", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsDateToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "DateTime", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsBooleanValueToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Boolean", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsCharacterToken Then
                                Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Char", Me.m_Name.IsInAttribute)
                            End If

                            If tn.IsIdentifierReferenceToken Then
                                Dim irt As IdentifierReferenceToken
                                irt = CType(tn, IdentifierReferenceToken)

                                If irt.Value.ToUpper = "CHR" Then
                                    Me.m_Type = New TypeNameToken(Me.m_Name.LogicalLineTokenCollection, Me.m_Name.LogicalLineIndex, "Char", Me.m_Name.IsInAttribute)
                                End If

                                Try
                                    irt.ResolveIdentifier(True)
                                    Me.m_Type = New ExternalType(irt.Definition.Type.SystemType)
                                Catch
                                End Try
                            End If
                        End If
                    End If
                End If
            Else

                ' With "As" as the last token no type can follow, so the line is marked with a
                ' parse error and this definition stops here without registering its name.
                If iAs = endIndex Then
                    line.ParseError = True
                    Exit Sub
                End If

                ' "As New T" puts the type one token further on and makes later parentheses
                ' constructor arguments.
                If CType(line.Tokens.Contents.Item(iAs + 1), Token).IsNewToken Then
                    iType = iAs + 2
                    Me.HasNewBeforeType = True
                Else
                    Me.HasNewBeforeType = False
                    iType = iAs + 1
                End If

                Me.m_Type = New TypeNameToken(CType(line.Tokens.Contents.Item(iType), Token))

                ' A "(Of ...)" group right after the type is kept as GenericTypeValues up to its
                ' matching ")". A following parenthesis group is then either arguments or bounds.
                ' For example, "As New List(Of Integer)(5)" stores "(Of Integer)" and takes "5" as
                ' Arguments, while "As Integer(3)" gives an ArrayDefinition from after the type to
                ' the closing ")". Only the contents of the last consecutive group become
                ' Arguments.
                If iType + 1 < endIndex Then
                    Dim t1, t2 As Token
                    t1 = line.Token(iType + 1)
                    If Not t1 Is Nothing AndAlso t1.IsLeftParenToken Then
                        t2 = t1.NextLogicalToken
                        If Not t2 Is Nothing AndAlso t2.IsOfToken Then
                            Dim r As RightParenToken
                            r = CType(t1, LeftParenToken).MatchingRightParenToken
                            If Not r Is Nothing Then
                                Me.m_GenericTypeValues = New TokenCollection(line.Tokens, t1.LogicalLineIndex, r.LogicalLineIndex)
                                t1 = r.NextLogicalToken
                            End If
                        End If
                    End If

                    If Not t1 Is Nothing AndAlso t1.IsLeftParenToken Then
                        ' Try to collect the (possible) array arguments

                        Dim argStart As Integer
                        argStart = t1.LogicalLineIndex
                        Do
                            iLeft = Me.IndexOfClosingParen(argStart)
                            If iLeft < endIndex AndAlso line.Tokens.Token(iLeft + 1).IsLeftParenToken Then
                                argStart = iLeft + 1
                            Else
                                Exit Do
                            End If
                        Loop
                        If Me.HasNewBeforeType Then
                            Me.Arguments = New ArgumentCollection(line.Tokens, argStart + 1, iLeft - 1)
                        Else
                            Me.m_ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, iType + 1, iLeft)
                        End If
                    End If
                End If
            End If
        End If

        ' The initializer begins after the first "=" met while no parenthesis is open. When none
        ' is found, k ends at endIndex + 1, which is how ValueRequired detects a missing value.
        parenCount = 0
        Dim k As Integer
        Dim vt As Token

        For k = startIndex To endIndex
            vt = line.Tokens.Token(k)

            If vt.IsLeftParenToken Then
                parenCount += 1
            ElseIf vt.IsRightParenToken Then
                parenCount -= 1
            ElseIf vt.IsEqualsToken AndAlso parenCount = 0 Then
                Me.m_Value = Me.CreateValue(line.Tokens, k + 1, endIndex)
                Exit For
            End If
        Next

        If Me.ValueRequired AndAlso k > endIndex Then
            line.ParseError = True
        End If

        Me.Line.Project.Identifiers.Add(CType(Me.Name, IdentifierToken))

    End Sub

    ''' <summary>
    ''' Builds a definition from a reflected parameter: the name and type come from pi, and an array
    ''' parameter gets one empty "()" pair per rank, so a rank-2 array yields "()()". Line, indices,
    ''' the New flag and Arguments are cleared because there are no source tokens.
    ''' </summary>
    Protected Sub New(ByVal pi As System.Reflection.ParameterInfo)
        Me.New()
        Me.Name = New VariableNameToken(pi.Name)
        Me.Type = ExternalType.InstanceFor(pi.ParameterType)

        ' Default value mapping: whole numbers in Integer range become IntegerToken (3.0 gives 3) and other
        ' numbers become FloatingPointToken (2.5). Booleans become true or false, DBNull and
        ' Missing become Nothing, and anything else becomes a string token.
        If Not IsNothing(pi.DefaultValue) Then
            Me.Value = Me.CreateValue()

            If TypeOf pi.DefaultValue Is Boolean Then
                If CBool(pi.DefaultValue) Then
                    Me.Value.Add(New TrueToken())
                Else
                    Me.Value.Add(New FalseToken())
                End If
            ElseIf IsNumeric(pi.DefaultValue) AndAlso Not TypeOf pi.DefaultValue Is String Then
                If CDbl(pi.DefaultValue) = Math.Truncate(CDbl(pi.DefaultValue)) AndAlso CDbl(pi.DefaultValue) >= Integer.MinValue AndAlso CDbl(pi.DefaultValue) <= Integer.MaxValue Then
                    Me.Value.Add(New IntegerToken(CInt(pi.DefaultValue)))
                Else
                    Me.Value.Add(New FloatingPointToken(CDbl(pi.DefaultValue)))
                End If
            ElseIf IsDBNull(pi.DefaultValue) Then
                Me.Value.Add(New NothingToken())
            ElseIf pi.DefaultValue.GetType.FullName = "System.Reflection.Missing" Then
                Me.Value.Add(New NothingToken())
            Else
                Me.Value.Add(New StringToken(CStr(pi.DefaultValue)))
            End If
        End If

        If pi.ParameterType.IsArray Then
            Me.ArrayDefinition = New ArrayDefinitionTokenCollection
            For i As Integer = 0 To pi.ParameterType.GetArrayRank - 1
                Me.ArrayDefinition.Add(New LeftParenToken)
                Me.ArrayDefinition.Add(New RightParenToken)
            Next
        End If

        Me.Line = Nothing
        Me.StartIndex = 0
        Me.EndIndex = 0
        Me.HasNewBeforeType = False
        Me.Arguments = Nothing
    End Sub

    Protected MustOverride Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
    ''' <summary>
    ''' Setting a name also points the name token's Definition back to this definition; setting
    ''' Nothing only clears the field.
    ''' </summary>
    Public Overloads Property Name() As VariableConstantNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As VariableConstantNameToken)
            m_Name = Value
            If IsNothing(Value) Then
                Return
            Else
                m_Name.Definition = Me
            End If
        End Set
    End Property

    Public Overloads Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    Protected MustOverride Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
    Protected MustOverride Function CreateValue() As VariableConstantInitializerTokenCollection
    Public Overloads Property Value() As VariableConstantInitializerTokenCollection
        Get
            Return m_Value
        End Get
        Set(ByVal Value As VariableConstantInitializerTokenCollection)
            m_Value = Value
        End Set
    End Property

    Public Overloads Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property

    Public Overloads Property Line() As LogicalLine
        Get
            Return m_Line
        End Get
        Set(ByVal Value As LogicalLine)
            m_Line = Value
        End Set
    End Property


    Protected Overloads Property StartIndex() As Integer
        Get
            Return m_StartIndex
        End Get
        Set(ByVal Value As Integer)
            m_StartIndex = Value
        End Set
    End Property
    Protected Overloads Property EndIndex() As Integer
        Get
            Return m_EndIndex
        End Get
        Set(ByVal Value As Integer)
            m_EndIndex = Value
        End Set
    End Property

    Protected MustOverride ReadOnly Property GetNameIndex() As Integer

    Public Function HasInitialValue() As Boolean
        If Me.Value Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' True only when the owning line is a VariableConstantDeclarationLine that reports a
    ''' class-level declaration. Another line type, or no line, raises an exception that is caught,
    ''' and False is returned.
    ''' </summary>
    Public Function IsClassDeclaration() As Boolean
        Try
            Return CType(Me.Line, VariableConstantDeclarationLine).IsClassDeclaration
        Catch ex As Exception
        End Try

        Return False
    End Function

    Public Function Project() As VBProjectFile
        Return Line.Project
    End Function

    Public Function IsUntyped() As Boolean
        ' Determines if the definition was declared without a type
        ' We cannot tell if a constant was declared "Untyped", this
        ' function only works for variables

        If Me.Type Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

Public MustInherit Class VariableConstantDeclarationLine : Inherits NonAggregateLogicalLine
    Private m_Modifiers As ModifierTokenCollection
    Private m_Definitions As VariableConstantDefinitionCollection
    ''' <summary>
    ''' CreateStubLine sets this True for its first rendering of the line and back to False for the
    ''' second.
    ''' </summary>
    Public StubInitialValues As Boolean = False

    Protected MustOverride ReadOnly Property DefiningToken() As Type

    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return Me.m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            Me.m_Modifiers = Value
        End Set
    End Property

    Protected MustOverride Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
    Public Overloads Property Definitions() As VariableConstantDefinitionCollection
        Get
            Return m_Definitions
        End Get
        Set(ByVal Value As VariableConstantDefinitionCollection)
            m_Definitions = Value
        End Set
    End Property

    Public NotOverridable Overrides Function IsVariableConstantDeclarationLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Class-level means inside a class but not inside any routine.
    ''' </summary>
    Public Function IsClassDeclaration() As Boolean
        If Me.ContainingClassLine Is Nothing Then
            Return False
        End If

        If Not (Me.ContainingRoutineLine Is Nothing) Then
            Return False
        End If

        Return True
    End Function

    Public Function IsStatic() As Boolean
        If IsNothing(Me.Modifiers) Then
            Return False
        Else
            Return Me.Modifiers.IsStatic
        End If
    End Function

    ''' <summary>
    ''' For the definition whose name token is n, compared by reference, returns the type of the
    ''' first later definition that has one and passes out its ArrayDefinition through a. So in "a,
    ''' b As Integer", a gets Integer. When no later definition is typed, it returns Nothing and
    ''' leaves a untouched.
    ''' </summary>
    Public Function NextTypeAfterName(ByVal n As VariableConstantNameToken, ByRef a As ArrayDefinitionTokenCollection) As IIdentifierDefinition
        Dim e As VariableConstantDefinition
        Dim i As Integer

        For i = 0 To Me.Definitions.ContentsCount - 1
            e = CType(Me.Definitions.Contents(i), VariableConstantDefinition)
            If e.Name Is n Then
                For j As Integer = i + 1 To Me.Definitions.ContentsCount - 1
                    e = CType(Me.Definitions.Contents(j), VariableConstantDefinition)
                    If Not e.Type Is Nothing Then
                        a = e.ArrayDefinition
                        Return e.Type
                    End If
                Next
            End If
        Next

        Return Nothing
    End Function

    Protected Overrides Function Parse() As Boolean
        Dim i As Integer
        Dim t As Token
        Dim lt As Token

        Me.Modifiers = Nothing
        lt = Me.LastLogicalToken
        If IsNothing(lt) Then Return False

        ' Modifiers are the tokens before the first non-modifier token. If the first token is not
        ' a modifier, the range passed is empty. If every token is a modifier, Modifiers stays
        ' Nothing and Parse returns False.
        For i = Me.FirstLogicalToken.LogicalLineIndex To lt.LogicalLineIndex
            t = Me.Tokens.Token(i)
            If Not t.IsModifierToken Then
                Me.Modifiers = Me.CreateModifierCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, i - 1)
                Exit For
            End If
        Next

        If Me.Modifiers Is Nothing Then
            Return False
        End If

        ' Without explicit visibility, a declaration directly inside a structure takes the
        ' structure's visibility. The structure is forced Public first when it has none.
        If Not Me.Modifiers.IsVisibilitySpecified Then
            Dim sl As StructureLine
            sl = Me.ContainingStructureLine()
            If Not IsNothing(sl) AndAlso IsNothing(Me.ContainingRoutineLine) Then

                If Not sl.Modifiers.IsVisibilitySpecified Then
                    sl.Modifiers.ForcePublic()
                End If

                Me.Modifiers.SetVisibilityIfNotSpecified(sl.Modifiers)
            End If
        End If

        If Me.Modifiers.IsStatic Then
            Me.ContainingRoutineLine.HasStaticVariables = True
        End If

        ' i still holds the first non-modifier index from the loop above. When that token is of
        ' the subclass's DefiningToken type, it is skipped, so the definitions start just after
        ' it.
        i = i
        t = Me.Tokens.Token(i)

        If t.GetType Is Me.DefiningToken Then
            i += 1
        End If

        Me.Definitions = Me.CreateDefinitionCollection(Me, i, lt.LogicalLineIndex)

        Dim d As VariableConstantDefinition
        Dim ad As ArrayDefinitionTokenCollection
        ' An untyped definition takes the next typed name's type, as in "a, b As Integer". If none
        ' follows, it becomes Object and is flagged as inferred.
        For i = 0 To Me.Definitions.ContentsCount - 1
            d = CType(Me.Definitions.Contents(i), VariableConstantDefinition)
            If d.Type Is Nothing Then
                ad = Nothing
                d.Type = Me.NextTypeAfterName(d.Name, ad)
                If d.Type Is Nothing Then
                    d.Type = New TypeNameToken(d.Name.LogicalLineTokenCollection, d.Name.LogicalLineIndex, "Object", d.Name.IsInAttribute)
                    d.IsInferredType = True
                End If
            End If
        Next

        ' Definitions report problems through this line's ParseError, so any of them can make
        ' Parse return False.
        Return Not (Me.ParseError)
    End Function


    ''' <summary>
    ''' Every definition is handled as a VariableDefinition and renamed through its own
    ''' RenameForShared.
    ''' </summary>
    Public Sub RenameForShared()
        Dim aDef As VariableDefinition

        For Each aDef In Me.Definitions.Contents

            aDef.RenameForShared()
        Next
    End Sub

    ''' <summary>
    ''' Reports whether t is, by reference, one of the tokens of any definition's initializer.
    ''' Exceptions go to HandleException and give False.
    ''' </summary>
    Public Function IsTokenInInitialization(ByVal t As Token) As Boolean
        Try
            For Each vcd As VariableConstantDefinition In Me.Definitions.Contents

                If Not vcd.Value Is Nothing Then
                    For Each t2 As Token In vcd.Value.Contents
                        If t Is t2 Then
                            Return True
                        End If
                    Next
                End If

            Next

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Produces the line rendered with StubInitialValues on, then a fixed warning comment, then the
    ''' line rendered with it off, so the output holds both forms. On an exception, HandleException
    ''' is called and a plain ToTargetLanguage result is returned.
    ''' </summary>
    Public Function CreateStubLine() As String
        Try
            Dim s As String

            s = ""

            Me.StubInitialValues = True

            s = Me.ToTargetLanguage() & " // LorneRex Warning: THIS LINE MUST BE REPLACED BY A CORRECTED VERSION OF: "

            Me.StubInitialValues = False
            s &= Me.ToTargetLanguage()

            Return s
        Catch ex As Exception
            HandleException(ex)
            Return Me.ToTargetLanguage()
        End Try
    End Function

End Class
