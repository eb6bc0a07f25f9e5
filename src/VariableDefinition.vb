Option Strict Off
Option Explicit On

Imports System.Text
Imports vbtojs2003.ModMain

''' <summary>
''' One declared variable: name, type, array bounds and initializer. It is written as a single
''' target statement ending in ";".
''' </summary>
Public Class VariableDefinition
    Inherits VariableConstantDefinition

    Private m_WithEvents As Boolean
    Private m_IsRenamedForShared As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)

        ' set the boolean true if we find an withEvents token
        Dim t As Token, i As Integer

        ' WithEvents tokens are taken out of the identifier references and recorded in the flag
        ' instead.
        For i = startIndex To endIndex
            t = CType(line.Tokens.Contents(i), Token)
            If t.IsWithEventsToken Then
                [WithEvents] = True
                t.RemoveFromIdentifierReferenceTokens()
            End If
        Next
    End Sub

    Public Property IsRenamedForShared() As Boolean
        Get
            IsRenamedForShared = m_IsRenamedForShared
        End Get
        Set(ByVal Value As Boolean)
            m_IsRenamedForShared = Value
        End Set
    End Property

    Property [WithEvents]() As Boolean
        Get
            [WithEvents] = m_WithEvents
        End Get
        Set(ByVal Value As Boolean)
            m_WithEvents = Value
        End Set
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        CreateNameToken = New VariableNameToken(t)
    End Function

    Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        CreateValue = New VariableInitializerTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        CreateValue = New VariableInitializerTokenCollection()
    End Function

    ''' <summary>
    ''' The name is the first token in range that is neither WithEvents nor ReadOnly. If there is
    ''' none, the result is 0, the start of the line rather than of this definition.
    ''' </summary>
    Protected Overrides ReadOnly Property GetNameIndex() As Integer
        Get
            Dim i As Integer

            With Me
                For i = .StartIndex To .EndIndex
                    Dim t As Token
                    t = CType(.Line.Tokens.Contents(i), Token)
                    If Not t.IsWithEventsToken AndAlso _
                        Not t.IsReadOnlyToken Then
                        GetNameIndex = i
                        Exit Property
                    End If
                Next
            End With

            GetNameIndex = 0

        End Get
    End Property


    ''' <summary>
    ''' Output order is attributes, type, generic arguments, array bounds, name, then " = " and the
    ''' initializer.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New StringBuilder

        If Not IsNothing(Attributes) Then
            sb.Append(CType(Attributes, TokenCollection).ToTargetLanguage())
        End If


        If Not IsNothing(Type) Then
            ' Brackets are removed from the type text only, so attribute text appended above
            ' keeps its "]".
            Dim typeText As String = Replace(CType(Type, IVBConverterObject).ToTargetLanguage(), "[", "")
            sb.Append(Replace(typeText, "]", ""))
        End If

        If Not GenericTypeValues Is Nothing Then
            sb.Append(Replace(GenericTypeValues.ToTargetLanguage(), "< ", "<"))
        End If

        If Not IsNothing(ArrayDefinition) Then
            sb.Append(ArrayDefinition.ToTargetLanguage())
        End If

        sb.Append(" ")

        Dim varName As String
        ' A variable named Now, in any case, keeps its source spelling instead of being converted.
        If CType(Name, IdentifierToken).Value.ToUpper = "NOW" Then
            varName = CType(Name, IdentifierToken).Value
        Else
            varName = CType(Name, IdentifierToken).ToTargetLanguage()
        End If

        sb.Append(varName)

        ' begin hack to support stubInitialValues

        Dim dcl As VariableDeclarationLine = CType(Line, VariableDeclarationLine)

        ' With stub initial values on, the real initializer is set aside and a default is
        ' generated in its place. The original is restored after conversion, so the definition is
        ' unchanged afterwards. CreateDefaultValue acts only because Value was cleared first.
        Dim savedValue As VariableConstantInitializerTokenCollection
        If (dcl.StubInitialValues) Then
            savedValue = Me.Value
            Me.Value = Nothing
            CreateDefaultValue()
        End If

        Dim val As String = InitialValueToTargetLanguage().Trim()

        If (dcl.StubInitialValues) Then
            Me.Value = savedValue
        End If

        ' don't put static initializers in constructors
        If (IsClassDeclaration() AndAlso ApplicationSettings.PutNonStaticInitializersIntoConstructors AndAlso HasNonStaticInitializer()) Then
            val = ""
        End If

        ' Locals, non-class members and shared members with a value skip the struct default below.
        If Not IsClassDeclaration() OrElse IsShared() Then
            If val.Length > 0 Then
                sb.Append(" = ")
                sb.Append(val)
                GoTo EndInitialValue
            End If
        End If


        ' A class instance member of struct type with no value gets "= new T()".
        If val = "" AndAlso Not Type Is Nothing AndAlso Type.IsStruct() Then
            sb.Append(" = new " & CType(Type, IVBConverterObject).ToTargetLanguage() & "()")
        Else
            If val <> "" Then
                sb.Append(" = ")
                sb.Append(val)
            End If
        End If

        ' end hack stub initial values

EndInitialValue:

        Dim s As String = sb.ToString()
        ' Cuts the first "()" followed by a space and the trailing "()". Example: "T() x = new
        ' T()()" becomes "T x = new T()". The text must contain "() ", or Left gets -1 and throws.
        If Right("    " & s, 4) = "()()" Then
            Dim i As Integer
            i = InStr(s, "() ")
            s = Left(s, i - 1) + Mid(s, i + 2, s.Length - i - 3)
        End If

        s &= ";"

        ToTargetLanguage = s
    End Function

    ''' <summary>
    ''' True when the declaration line's modifiers include Shared. Any exception is reported and
    ''' gives False.
    ''' </summary>
    Public Function IsShared() As Boolean
        Try
            Dim dcl As VariableDeclarationLine = CType(Line, VariableDeclarationLine)

            Return CType(dcl, VariableConstantDeclarationLine).Modifiers.IsShared
        Catch ex As System.Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the initializer in this order: "new T&lt;...&gt;(args)" for As New when not stubbing,
    ''' then the stub enum default, then the value or an array allocation.
    ''' </summary>
    Function InitialValueToTargetLanguage() As String
        Try
            Dim sb As New StringBuilder()
            If HasNewBeforeType AndAlso Not CType(Line, VariableConstantDeclarationLine).StubInitialValues Then
                sb.Append("new ")
                sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage())
                If Not GenericTypeValues Is Nothing Then
                    sb.Append(Replace(GenericTypeValues.ToTargetLanguage(), "< ", "<"))
                End If

                sb.Append("(")
                sb.Append(CType(Arguments, VBConverterObjectCollection).ToTargetLanguage)
                sb.Append(")")
            End If

            ' stub default enum values to the first value
            Dim defaultEnumString As String
            ' An enum default returns at once and discards any "new" text built above.
            If DefaultEnumValue(defaultEnumString) Then
                Return defaultEnumString
            End If

            If Not IsNothing(Value) Then
                Dim val As String

                val = RemoveOutsideParenthesis(Value.ToTargetLanguage)

                If val.Length > 0 Then
                    ' A value starting with "{" is an array literal, so it gets "new", the type
                    ' and the array definition in front of it.
                    If Left(val, 1) = "{" Then
                        sb.Append("new " & CType(Type, IVBConverterObject).ToTargetLanguage & ArrayDefinition.ToTargetLanguage & " ")
                    End If
                    sb.Append(val)
                End If


            ElseIf Not IsNothing(ArrayDefinition) AndAlso Not IsNothing(Type) AndAlso ArrayDefinition.ShouldGenerateInitialValue Then

                ' hack NET doesn't support Message() as string - have to put Message As String
                sb.Append("new ")
                sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage())
                sb.Append(ArrayDefinition.InitialValueArrayDefinition())
                Return sb.ToString
            End If

            Return sb.ToString

        Catch ex As System.Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Used only with stub initial values. First tries a nested enum of an external type and takes
    ''' GetMembers()(1) as its name. Any failure in that attempt is swallowed and falls through to
    ''' the Keys case.
    ''' </summary>
    Private Function DefaultEnumValue(ByRef defaultEnumString As String) As Boolean
        ' only default the value to the first item for stub enumerators
        Try
            Dim varDecl As VariableConstantDeclarationLine = CType(Me.Line, VariableConstantDeclarationLine)

            If Not varDecl.StubInitialValues Then
                Return False
            End If

            ' NET can't handle array of enums without setting each value individually
            ' so, just set the value to the
            ' first enum in the list, supports the literal, the typed constant and the enum case statement
            Try
                ' Applies only when the type text starts with the external type's full name plus
                ' ".". Example: full name "N.C" and text "N.C.E" give itemName "E", since 5 - 3 -
                ' 1 = 1 character.
                If CType(Type, IVBConverterObject).ToTargetLanguage Like String.Concat(Type.Type.Type.FullName, ".*") Then
                    Dim itemName As String = Right(CType(Type, IVBConverterObject).ToTargetLanguage, CType(Type, IVBConverterObject).ToTargetLanguage.Length - Type.Type.Type.FullName.Length - 1)
                    Dim member As System.Reflection.MemberInfo = CType(Type.Type, ExternalType).m_Type.GetMember(itemName)(0)
                    If member.MemberType = System.Reflection.MemberTypes.NestedType Then
                        Dim t As System.Type = CType(member, System.Type)
                        If t.IsEnum Then
                            Dim enumName As String = CType(CType(CType(Type.Type, ExternalType).m_Type.GetMember(itemName)(0), System.Type).GetMembers()(1), System.Reflection.FieldInfo).Name
                            defaultEnumString = String.Concat(Type.Type.Type.FullName, ".", itemName, ".", enumName)
                            Return True
                        End If
                    End If
                End If
            Catch
            End Try

            Select Case Type.Type.Type.FullName
                Case "System.Windows.Forms.Keys"
                    defaultEnumString = "System.Windows.Forms.Keys.A"
                    Return True
            End Select

            Return False
        Catch ex As System.Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills Value only when it is Nothing. Arrays and untyped variables get "null", and other
    ''' types get the default for their target type name.
    ''' </summary>
    Public Sub CreateDefaultValue()
        If Not IsNothing(Me.Value) Then ' Value is already set, no reason to figure it out
            Return
        End If
        ' if not value, then provide obvious default value

        Me.Value = New VariableInitializerTokenCollection()

        ' if the variable is an array, set to null
        If Not Me.ArrayDefinition Is Nothing Then
            Me.Value.LiteralValue = "null"
            Return
        End If

        If (Me.Type Is Nothing) Then
            Me.Value.LiteralValue = "null"
        Else
            Me.Value.LiteralValue = DefaultValueForType(CType(Me.Type, IVBConverterObject).ToTargetLanguage)
        End If
    End Sub

    ''' <summary>
    ''' Prefixes the name and its references with the containing routine's name, so x in Foo becomes
    ''' Foo_x. The flag is set before any exit, so this runs at most once, and operator routines are
    ''' never renamed. The line must be inside a routine.
    ''' </summary>
    Public Sub RenameForShared()
        ' used to prevent member variables from being renamed twice
        If IsRenamedForShared Then Exit Sub
        IsRenamedForShared = True

        Dim routine As RoutineLineAbstract = Line.ContainingRoutineLine

        Dim newName As String

        If routine.IsOperatorLine Then Exit Sub

        newName = CType(Line.ContainingRoutineLine.Name, IdentifierToken).Value & "_" & CType(Name, IdentifierToken).Value

        CType(Name, IdentifierToken).Value = newName
        Dim reference As Term
        For Each reference In Name.References.Contents
            ' References with empty text are left unchanged.
            If reference.Term.Length > 0 Then
                reference.Term = newName
            End If
        Next
    End Sub


    '''<summary>
    '''''  This function detects whether or not there are any non static initializers in the variable declaration 
    '''  Examples of valid static initializers are:
    '''      ''' public shared x as integer = INTEGER_Value ''' constant
    '''      ''' public shared y as integer() = new integer(){1,2,3} '''staticarray
    '''      ''' x =  ' valid
    '''      ''' Option Strict On and OPtion Explicit On
    '''      ''' Public Class ArrayList 
    '''      ''' Public Shared ReadOnly Empty As ArrayList = New ArrayList(0)
    ''' Examples of invalid static initializers
    '''      ''' public shared x as integer = Value_iNT ''' simple variable access
    '''      ''' x = someothermshare.share1 ''' otherclass.member
    '''      ''' x = MyFormbase.Member ''' myclassbase
    '''      ''' public shared Image1 As New Image(Form1.Default.Icon.ToBitmap()) ''' This variable is actually initialized twice in VB 6
    '''      ''' First, the Form1.Default.Icon variable is initialized to zero and then it is initialized to the Form1.frx variable
    '''      ''' MyBase, MyClass, Me
    '''      ''' public new shared x as new collection(method(non shared))
    '''      ''' public new shared x as new something with {.property = method(non shared)}
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasNonStaticInitializer() As Boolean
        ' ReadOnly declarations return False without looking at the initializer.
        If Line.Modifiers.IsReadOnly Then
            Return False
        End If

        Dim tokens As New System.Collections.ArrayList()

        If Not Value Is Nothing Then
            tokens = Value.IdentifierReferenceTokens
        End If

        ' add any tokens that are inside of new tokens in the constructor
        Dim collection As CallingArgumentTokenCollection
        ' Identifier references inside the As New arguments count as well.
        For Each collection In Me.Arguments.Contents
            Dim t As Token
            For Each t In collection.Contents
                If (t.IsIdentifierReferenceToken) Then
                    tokens.Add(t)
                End If
            Next
        Next


        ' if there are no identifier reference tokens, then the initial value is dependent on the value of the
        ' shared variables
        ' an example of a valid case here is:
        ' public shared share1 as integer() = new integer(){1,2,3}
        If tokens.Count = 0 Then
            Return False
        End If

        Dim t1 As Token
        ' Returns True at the first reference to any of these: a property; a method other than one
        ' named "*.New"; a variable with no initializer or one set from a single identifier; or an
        ' unresolved name not starting with "Global". Every other reference is accepted.
        For Each t1 In tokens
            If t1.IsIdentifierReferenceToken Then
                Dim itr As IdentifierReferenceToken = CType(t1, IdentifierReferenceToken)
                ' false positive case when the Resolve property fails
                ' the Resolve property fails when the method property is not implemente
                Dim d As IIdentifierDefinition = itr.Definition
                If Not d Is Nothing Then
                    If d.IsProperty Then
                        Return True
                    ElseIf d.IsMethod AndAlso Not (d.FullName Like "*.New") Then
                        ' false positive when referencing shared methods in the definition
                        Return True
                    ElseIf d.IsVariableNameToken Then
                        ' if using a variable that is assigned to a property or method or is assigned to a ototal then
                        ' return true  as there are no reference types in VB6, if we can trace the
                        Dim vnt As VariableNameToken = CType(d, VariableNameToken)
                        Dim vd As VariableConstantDefinition
                        vd = vnt.Definition
                        If Not vd Is Nothing Then
                            If vd.Value Is Nothing Then
                                ' no definition, so not shared OK, er?  why return true here?
                                Return True
                            ElseIf vd.Value.ContentsCount = 1 AndAlso vd.Value.Token(0).IsIdentifierReferenceToken Then
                                ' this variable is assigned from another variable, so if it is not shared, then return true. 
                                Return True
                            End If
                        End If
                    End If
                Else
                    ' leave global variables alone
                    If Not (t1.Value Like "Global*") Then
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function
End Class
