Option Strict On

Imports System.Collections
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Terms are used to categorize parts of the logical line of code by breaking
''' the line down into terms separated by the period or parentheses characters.
''' Terms themselves can contain terms.  Each term that is identiifed is associated
''' with the Identifier (namespace, class, variable, function, etc) that defined them.
''' The intent of terms is to resolve the namespace qualifiers to each identifer, 
''' such as A.B.C
''' In this example, if A, B, and C were object variables, you would want to find out
''' the type qualifiers for each of these identifiers.  The term class allows an association
''' be taken between the term and the identifier that defines it.
''' Terms can also include whitespace within them.  This characteristic allows the
''' term for be used for target outputs.  Terms are not altered like identifiers.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class Term
    Inherits VBConverterObject

    Private m_Term As String        'string rep of term
    Private m_TermRenamed As String 'string rep of term for renaming
    Private m_Definition As IIdentifierDefinition   'Identifier that defines the term
    Private m_ResolutionType As ResolutionType 'Used by tokens to provide the way they resolved the var to a namespace qualifier
    Private m_Token As IdentifierToken 'Token this term is for
    Private m_IsNamespace As Boolean   'Indicates that the term is for a namespace
    Private m_Index As Integer 'Position that term was in the callers list of terms
    Private m_PreviousDefinitions As ArrayList = Nothing
    Private m_Identifier As String
    Private _needsDefaultInstsanceAfter As Boolean
    Private _isManuallyAddedNamespace As Boolean

    Private _LogicalLine As LogicalLine

    Public Sub New()
        ResolutionType = ModResolutionTypes.ResolutionType.Unresolved
        IsNamespace = False
        TermRenamed = ""
    End Sub
    ''' <summary>
    ''' Index must equal this term's position in the token's Terms; the first, last, previous and
    ''' next checks depend on it.
    ''' </summary>
    Public Sub New(ByVal termString As String, ByVal token As IdentifierToken, ByVal index As Integer)
        Me.New()
        Term = termString.Trim()
        Me.Token = token
        Me.TermRenamed = ""
        Me.Index = index
    End Sub
    Public Property IsManuallyAddedNamespace() As Boolean
        Get
            Return _isManuallyAddedNamespace
        End Get
        Set(ByVal Value As Boolean)
            _isManuallyAddedNamespace = Value
        End Set
    End Property
    Public Property NeedsDefaultInstanceAfter() As Boolean
        Get
            Return _needsDefaultInstsanceAfter
        End Get
        Set(ByVal Value As Boolean)
            _needsDefaultInstsanceAfter = Value
        End Set
    End Property
    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal Value As String)
            m_Identifier = Value
        End Set

    End Property
    Public Property Index() As Integer
        Get
            Return m_Index

        End Get
        Set(ByVal value As Integer)
            m_Index = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing.
    ''' </summary>
    Public Property PreviousDefinitions() As ArrayList
        Get
            If IsNothing(m_PreviousDefinitions) Then
                m_PreviousDefinitions = New ArrayList
            End If
            Return m_PreviousDefinitions

        End Get
        Set(ByVal Value As ArrayList)
            m_PreviousDefinitions = Value
        End Set

    End Property
    Public Property IsNamespace() As Boolean
        Get
            Return m_IsNamespace
        End Get
        Set(ByVal Value As Boolean)
            m_IsNamespace = Value
        End Set
    End Property
    Public Property Token() As IdentifierToken
        Get
            Return m_Token
        End Get
        Set(ByVal Value As IdentifierToken)
            m_Token = Value
        End Set
    End Property

    Public Property Definition() As IIdentifierDefinition
        Get
            Return m_Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' Nothing is ignored and the current definition is kept.
            If IsNothing(Value) = True Then Exit Property

            ' Every assigned definition is recorded, the current one included, so
            ' CanAssignDefinition never accepts the same full name twice.
            PreviousDefinitions.Add(Value)

            Dim oldval As IIdentifierDefinition = m_Definition
            m_Definition = Value

            'Set the token's definition here
            If IsNothing(oldval) = False Then
                If oldval.IsExternalObject() = False Then
                    oldval.References.Contents.Remove(Me)
                End If
            End If
            ' Non-external definitions record this term among their references.
            If m_Definition.IsExternalObject = False Then
                m_Definition.References.Add(Me)
            End If

            Dim lastTerm As Term = CType(Value.Terms.Last, Term)

            'Rename this term with the td's renamed term
            If (lastTerm.IsTermRenamed) Then
                TermRenamed = lastTerm.TermRenamed
            End If

            Dim t As Term
            For Each t In Value.Terms.Contents

                'Make the identifier the same case as the definition
                If t.Term.ToUpper = Term.ToUpper AndAlso t.Term <> Term Then
                    Term = t.Term
                    Exit For
                End If
            Next

        End Set
    End Property
    Public Property ResolutionType() As ModResolutionTypes.ResolutionType
        Get
            Return m_ResolutionType
        End Get
        Set(ByVal Value As ModResolutionTypes.ResolutionType)
            m_ResolutionType = Value
        End Set
    End Property
    Public Property Term() As String
        Get
            Return m_Term
        End Get
        Set(ByVal Value As String)
            m_Term = Value
        End Set
    End Property
    Public Property TermRenamed() As String
        Get
            Return m_TermRenamed
        End Get
        Set(ByVal Value As String)
            m_TermRenamed = Value
        End Set
    End Property
    ''' <summary>
    ''' Built from Term, not from TermRenamed, so repeated calls give the same result: "Foo" becomes
    ''' "Foo_Renamed".
    ''' </summary>
    Public Sub RenameTerm()
        TermRenamed = Term & "_Renamed"
    End Sub
    Public Function IsTermRenamed() As Boolean
        If TermRenamed = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Any resolution type other than Unresolved counts as resolved.
    ''' </summary>
    Public Function IsResolved() As Boolean
        'Returns true iff this term is resolved
        If Me.ResolutionType = ModResolutionTypes.ResolutionType.Unresolved Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Tab-separated fields: token, term, then the definition with its resolution type, or a
    ''' namespace or nothing marker.
    ''' </summary>
    Public Function Description() As String
        Dim s, t As String

        If IsNothing(Definition) = True Then
            If IsNamespace Then t = "(namespace)" Else t = "(nothing)"
        Else
            t = Definition.Description & vbTab & Me.ResolutionType.ToString
        End If
        s = Me.Token.Description & vbTab & Term & vbTab & t
        Return s
    End Function

    ''' <summary>
    ''' The IsFirstTerm parameter, not the Index-based method, decides the keyword and type mapping
    ''' below; the returnValue check calls Me.IsFirstTerm() instead. Every GoTo AppendDefault skips
    ''' renaming, parentheses and get_ rewriting, but still appends ".Default".
    ''' </summary>
    Default Public ReadOnly Property ToTargetLanguage(ByVal IsFirstTerm As Boolean) As String
        Get
            If Term Is Nothing Then
                Return ""
            End If

            Dim s As String = ""

            If IsNothing(LogicalLine()) = False Then

                Dim r As RoutineLineAbstract = LogicalLine.ContainingRoutineLine
                If IsNothing(r) = False AndAlso r.IsFunctionLine AndAlso DirectCast(r, FunctionLine).GenerateReturnVariable Then

                    ' Inside a routine that generates a return variable, its own name used as the
                    ' first term becomes "returnValue". With calling arguments as the last term it
                    ' is a call, so the name is kept.
                    If r.Name.Value.ToUpper = Term.ToUpper AndAlso Me.IsFirstTerm() Then

                        'If this is a property that also returns a value, as in typeof(obj) 
                        If Me.IsLastTerm AndAlso Me.Token.IsIdentifierReferenceToken AndAlso DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments IsNot Nothing AndAlso DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments.ContentsCount > 0 Then
                            'Do nothing
                        Else
                            s = "returnValue"
                            GoTo AppendDefault
                        End If
                    End If
                End If

                Dim p As PropertyGetLine = LogicalLine.ContainingPropertyGetLine
                If IsNothing(p) = False AndAlso p.GenerateReturnVariable Then

                    If IsNothing(p.ContainingPropertyLine) = False AndAlso p.ContainingPropertyLine.Name.Value.ToUpper = Term.ToUpper Then

                        'If this is a property that also returns a value, as in typeof(obj) 
                        If Me.IsLastTerm AndAlso Me.Token.IsIdentifierReferenceToken AndAlso DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments IsNot Nothing AndAlso DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments.ContentsCount > 0 Then
                            'Do nothing
                        Else
                            s = "returnValue"
                            GoTo AppendDefault
                        End If
                    End If
                End If

            End If

            Dim l As LogicalLine = LogicalLine()

            Dim IsEnumLine As Boolean
            IsEnumLine = False
            If Not l Is Nothing Then
                IsEnumLine = l.IsEnumMemberLine
            End If

            ' Enum member lines skip the keyword and type mapping.
            If IsFirstTerm AndAlso IsEnumLine = False Then
                s = Term

                Select Case s.ToUpper
                    Case "ME"
                        s = ModJSharp.TargetMeKeyword
                    Case "MYBASE"
                        s = ModJSharp.TargetMyBaseKeyword
                    Case "MYCLASS"
                        s = ModJSharp.TargetMyClassKeyword
                    Case "BYTE"
                        ' Only a lone term maps to the target keyword; a qualified use such as
                        ' "Double.Parse" renders its first term as "System.Double". Integer,
                        ' Decimal and the other cases without an Else keep the name as written.
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = ModJSharp.TargetByteType
                        Else
                            s = "System.Byte"
                        End If
                    Case "DATE"
                        s = "DateTime"
                    Case "DATETIME"
                        s = "DateTime"
                    Case "DECIMAL"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "decimal"
                        End If
                    Case "DOUBLE"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "double"
                        Else
                            s = "System.Double"
                        End If
                    Case "SINGLE"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "float"
                        Else
                            s = "System.Single"
                        End If
                    Case "INTEGER"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "int"
                        End If
                    Case "INT64"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "long"
                        End If
                    Case "INT32"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "int"
                        End If
                    Case "INT16"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "short"
                        End If
                    Case "CHAR"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "char"
                        End If
                    Case "LONG"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = "long"
                        End If
                    Case "OBJECT"
                        s = ModJSharp.TargetObjectClass
                    Case "STRING"
                        s = ModJSharp.TargetStringType
                    Case "BOOLEAN"
                        If Me.Token.Terms.ContentsCount = 1 Then
                            s = ModJSharp.TargetBooleanType
                        Else
                            s = "System.Boolean"
                        End If
                    Case "FALSE"
                        s = "false"
                    Case "TRUE"
                        s = "true"
                    Case "THREAD"
                        'Only use the full name for J# when the term is System.Threading.Thread
                        s = Term
                        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso (Not Definition Is Nothing) AndAlso (Definition.FullName = "System.Threading.Thread") Then
                            s = Definition.FullName
                        End If
                    Case "EXCEPTION"
                        'Only use the full name for J# when the term is System.Exception
                        s = Term
                        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso (Not Definition Is Nothing) AndAlso (Definition.FullName = "System.Exception") Then
                            s = Definition.FullName
                        End If
                    Case "MATH"
                        s = Term
                        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso (Not Definition Is Nothing) AndAlso (Definition.FullName = "System.Math") Then
                            s = Definition.FullName
                        End If
                    Case "PROCESS"
                        s = Term
                        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso (Not Definition Is Nothing) AndAlso (Definition.FullName = "System.Diagnostics.Process") Then
                            s = Definition.FullName
                        End If

                    Case Else
                        s = Term
                End Select
            Else
                s = Term
            End If

            ' A rename overrides the keyword mapping above.
            If TermRenamed <> "" Then s = TermRenamed

            ' Routines other than constructors take their target-language name, which overrides
            ' any rename.
            If Not IsNothing(Definition) AndAlso Definition.IsRoutineNameToken() Then

                Dim t As RoutineNameToken = CType(Definition, RoutineNameToken)
                Dim a As RoutineLineAbstract = CType(t.LogicalLine, RoutineLineAbstract)
                If Not a.IsConstructorLine Then
                    s = a.NameToTargetLanguage
                End If
            End If

            If Not IsNothing(Definition) Then

                Dim t As Token = Me.Token.PrevLogicalToken
                ' After AddressOf the method is referenced, not called, so no "()" is added;
                ' otherwise a method "Foo" becomes "Foo()".
                If Not IsNothing(t) AndAlso t.IsAddressOfToken Then
                    GoTo AppendDefault
                ElseIf Definition.IsMethod Then
                    s = s & "()"
                End If

            End If

            ' For J#, a property becomes its getter call: "count" becomes "get_Count()". The
            ' "get_*" test keeps an already converted name from being prefixed twice.
            If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso (Not Definition Is Nothing) AndAlso Not s Like "get_*" Then
                If (Definition.IsProperty = True) Then

                    'If this is a property, do NOT return the property .X property form
                    'Instead, convert the X to get_X
                    Try
                        ' This cast throws unless the property's type resolves as an enum type.
                        ' Any exception, including a type that is not a TypeNameToken, takes the
                        ' getter path in the Catch.
                        Dim e As EnumNameToken = CType(CType(Definition.Type, TypeNameToken).Definition, EnumNameToken)
                    Catch ex As Exception
                        'Make sure the first letter in the term is uppercase
                        'Only do this for JSharp
                        s = s.Substring(0, 1).ToUpper & s.Substring(1, s.Length - 1)

                        Try
                            If IsLastTerm AndAlso Me.Token.NextLogicalToken.IsLeftParenToken AndAlso (Not Me.Token.NextLogicalToken.NextLogicalToken.IsRightParenToken) AndAlso Definition.Arguments.ContentsCount = 0 Then
                                s = "get_" & s & "()"
                                GoTo AppendDefault
                            End If
                        Catch exx As Exception
                        End Try

                        s = "get_" & s & "()"
                        GoTo AppendDefault
                    End Try
                End If

                ' For J#, an instance field becomes "get_" plus the capitalised name, without
                ' parentheses. An external field whose declaring type's attributes equal
                ' TypeAttributes.Public exactly keeps its plain name, and a failure reading them
                ' falls through to the get_ form.
                If Definition.IsField And Not Definition.IsShared Then
                    Try
                        If Definition.IsExternalObject Then
                            Dim ext As ExternalMemberInfo = CType(Definition, ExternalMemberInfo)
                            If ext.MemberInfo.DeclaringType.Attributes = Reflection.TypeAttributes.Public Then GoTo AppendDefault
                        End If

                    Catch
                    End Try
                    s = s.Substring(0, 1).ToUpper & s.Substring(1, s.Length - 1)
                    s = "get_" & s
                End If

            End If

AppendDefault:
            ' Appended on every path, returnValue included.
            If NeedsDefaultInstanceAfter Then s &= ".Default"

            Return s
        End Get

    End Property

    Public Function IsLastTerm() As Boolean
        'Returns true if this is the last term in the collection
        Return (Index = Token.Terms.ContentsCount - 1)
    End Function
    Public Function IsFirstTerm() As Boolean
        'Returns true is this is the first term in the collection
        Return (Index = 0)
    End Function
#Region "References"
    Public Function ReferencesDefaultProperty() As Boolean
        If IsNothing(Definition) Then Return False

        If Definition.IsDefaultProperty Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Enum definitions are rejected when the reference has calling arguments. Other type
    ''' definitions need a type reference, the first term, or a previous term that is a type or a
    ''' namespace. Non-type definitions are rejected for type references.
    ''' </summary>
    Public Function CanAssignDefinition(ByVal d As IIdentifierDefinition) As Boolean
        'Returns true iff d can be assigned to this term reference

        If IsNothing(d) Then Return False

        Dim t As Token = Me.Token
        If t.IsIdentifierReferenceToken Then
            Dim irt As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
            If d.IsTypeDefinition Then
                'If we are getting the type def of t, then it had better match the ird
                Try
                    Dim e As EnumNameToken = CType(d, EnumNameToken)
                    If irt.CallingArgumentsCount > 0 Then
                        Return False
                    End If
                Catch
                    'Not an enum: the term must be a type reference, the first term,
                    'or follow a type or a namespace
                    If Not irt.IsTypeReference AndAlso IsFirstTerm() = False Then
                        ' PreviousTerm cannot be Nothing here, because this is not the first term.
                        If Not IsNothing(PreviousTerm.Definition) AndAlso PreviousTerm.Definition.IsTypeDefinition Then
                        ElseIf PreviousTerm.IsNamespace Then
                        Else
                            Return False
                        End If
                    End If
                End Try
            ElseIf irt.IsTypeReference Then
                Return False
            End If
        End If


        'Check the previous definitions to make sure that the same namespace isn't overriden by
        'a namespace with the same name
        Dim pd As IIdentifierDefinition
        For Each pd In PreviousDefinitions
            If pd.FullName = d.FullName Then
                Return False
            End If
        Next

        Return True
    End Function
    Public Function IsMyClassTerm() As Boolean
        'returns true iff this term is an isntance of if "MyClass"
        If Term.ToUpper = "MYCLASS" Then Return True
        Return False

    End Function
    Public Function PreviousTerm() As Term
        ' The first term has no previous term.
        If Index = 0 Then Return Nothing
        Return CType(Token.Terms.Item(Index - 1), Term)
    End Function

    Public Function NextTerm() As Term
        If Index = Token.Terms.ContentsCount - 1 Then Return Nothing
        Return CType(Token.Terms.Item(Index + 1), Term)
    End Function

    ''' <summary>
    ''' The token's logical line is cached on first use, so later changes to Token are not seen.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        If _LogicalLine Is Nothing Then
            _LogicalLine = Token.LogicalLine
        End If
        Return _LogicalLine
    End Function

    Public Function CallingArguments() As ArgumentCollection
        Try
            ' Only the last term carries the token's calling arguments. Any exception also yields
            ' Nothing.
            If Not Me.IsLastTerm Then Return Nothing
            If Not Me.Token.IsIdentifierReferenceToken Then Return Nothing

            Dim irt As IdentifierReferenceToken = CType(Me.Token, IdentifierReferenceToken)
            Return irt.CallingArguments
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when there are no arguments or on any failure.
    ''' </summary>
    Public Function CallingArgumentCount() As Integer
        Try
            Dim a As ArgumentCollection = CallingArguments()
            If IsNothing(a) Then Return 0
            Return a.ContentsCount
        Catch ex As Exception
            Return 0
        End Try
    End Function
#End Region

    ''' <summary>
    ''' m_Definition is set directly, bypassing the setter, so neither the definition's references
    ''' nor PreviousDefinitions change. Index is not copied.
    ''' </summary>
    Public Function CopyForCache() As Term
        Dim t As New Term

        t.m_Definition = Definition
        t.Term = Term
        t.ResolutionType = ResolutionType
        t.TermRenamed = TermRenamed
        t.IsNamespace = IsNamespace
        t.Identifier = Identifier
        t.Token = Token

        Return t
    End Function

    Public Sub CopyFromCache(ByVal t As Term)

        ' The Definition setter runs first and may change Term and TermRenamed. The lines below
        ' then restore the cached values, so the cached spelling wins.
        Me.Definition = t.Definition
        Me.Term = t.Term
        Me.ResolutionType = t.ResolutionType
        Me.TermRenamed = t.TermRenamed
        Me.IsNamespace = t.IsNamespace
        Me.Identifier = t.Identifier
    End Sub
    Public Function PopulateFromNamespaceCache(ByVal identifier As String) As Boolean
        'Used to obtain the namespace from cache to prevent a long interation
        'over the class or structure contents in the file
        'Return true of found in cache, false if not
        Return False
    End Function

    ''' <summary>
    ''' True only when the term spells, ignoring case, the name of a class whose line is a Windows
    ''' form.
    ''' </summary>
    Public Function IsFormName() As Boolean
        Try
            Dim d As IIdentifierDefinition
            Dim c As ClassNameToken
            Dim l As ClassLine

            d = Definition
            If d Is Nothing Then
                Return False
            ElseIf d.IsClassNameToken = False Then
                Return False
            End If
            c = CType(d, ClassNameToken)
            If c.LogicalLine.IsClassLine = True Then
                l = CType(c.LogicalLine, ClassLine)
                If l.IsWindowsForm Then
                    If Term.ToUpper = c.Value.ToUpper Then Return True
                End If
            End If
            Return False
        Catch ex As Exception
            ModMain.HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Nothing when the term has no token.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Dim t As Token = Me.Token
        If t Is Nothing Then Return Nothing
        Return t.Project
    End Function

    Public Function IsShared() As Boolean
        Dim d As IIdentifierDefinition = Definition
        If d Is Nothing Then
            Return False
        Else
            Return d.IsShared()
        End If
    End Function
End Class
