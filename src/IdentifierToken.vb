Public MustInherit Class IdentifierToken
    Inherits ValueToken
    Implements IIdentifierDefinition

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
        ' This assignment goes through the overridden Value setter, which builds Terms. Without it
        ' a token copied from another token would keep Terms as Nothing, and FirstTerm, Name and
        ' TermsNamed would fail on it.
        Value = t.Value
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Protected Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

    '********************************************************************************************
    'Returns the arguments of the logical line that contains this token
    '********************************************************************************************
    Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            If LogicalLine.IsNamedAggregateLogicalLine Then
                Return CType(LogicalLine, NamedAggregrateLogicalLine).Arguments
            Else
                ' A non-aggregate line gets a new empty collection on each call, so callers can
                ' enumerate it without a null check. Anything added to it is not kept.
                Return New ArgumentDefinitionCollection
            End If
        End Get
    End Property

    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            ' The collection is created lazily, so the getter never returns Nothing. If Nothing is
            ' assigned through the setter, the next read creates a fresh empty collection.
            If IsNothing(m_References) Then
                m_References = New TermCollection
            End If
            Return m_References
        End Get
        Set (ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property
    Private m_References As TermCollection

    '********************************************************************************************
    'Returns true if this is a token that defines a type name and false otherwise
    '********************************************************************************************
    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition

      Return False

    End Function

    '********************************************************************************************
    'Returns true if this token is a name of a Default property
    '********************************************************************************************
    Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        If IsPropertyNameToken() Then
            ' This relies on IsPropertyNameToken being true only for a PropertyNameToken whose
            ' line is a PropertyLine. Otherwise one of these casts throws.
            If CType(CType(Me, PropertyNameToken).LogicalLine, PropertyLine).Modifiers.IsDefault Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '********************************************************************************************
    'Returns true if it is of type TypeDefinition and the defining line for the type contains a
    'default property
    '********************************************************************************************
    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        ' The base Type always returns Nothing, so this returns False unless a subclass supplies a
        ' type.
        If IsNothing(Type) Then
            Return False
        Else
            Return Type.IsTypeWithDefaultProperty
        End If
    End Function

    '********************************************************************************************
    'Returns the type of this token if it is an IdentifierToken and its type is a TypeDefinition
    'and the TypeDefinition contains a default property
    '********************************************************************************************
    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
      Return Nothing

    End Function


    '********************************************************************************************
    'The FirstTerm function returns the first Term of this identifier.
    '********************************************************************************************
    Public Function FirstTerm() As Term
        ' Terms must have been built by setting Value. Otherwise this call fails.
        Return CType(Terms.First, Term)
    End Function
    '********************************************************************************************
    'The LastTerm function returns the last Term of this identifier.
    '********************************************************************************************
    Public Function LastTerm() As Term
        Return CType(Terms.Last, Term)
    End Function


    Public Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set (ByVal Value As String)
            MyBase.Value = Value
            ' Every Value assignment replaces Terms with a new TermCollection split from the new
            ' text, so any Terms collection assigned earlier, and whatever was recorded on its
            ' terms, is dropped.
            Terms = New TermCollection(m_value, Me)
        End Set
    End Property

    '********************************************************************************************
    'Returns true if this is a token that defines a class name and false otherwise
    '********************************************************************************************
    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Dim bReturn As Boolean

        bReturn = MyBase.IsClassNameToken()

        Return bReturn
    End Function

    '********************************************************************************************
    'Name function
    'Parameters
    '    startingTerm, endingTerm - start-end range of terms
    'Return values
    '    concatenation of strings from start-end terms
    'Notes:
    '    returns the concatenation of term names for this identifier, using
    '    the default parameters returns all terms
    '********************************************************************************************
    Public ReadOnly Property Name( _
                                  Optional ByVal startingTerm As Integer = 0, _
                                  Optional ByVal endingTerm As Integer = - 1 _
                                  ) As String

      Get


            Dim Counter As Integer
            Dim str As String
            Dim sTemp As String = ""

        ' A value of -1 means "up to the last term". For the terms System, IO, File, Name() gives
        ' "System.IO.File", Name(1) gives "IO.File" and Name(0, 0) gives "System". If startingTerm
        ' is greater than endingTerm the loop does not run and "" is returned.
        If endingTerm = - 1 Then
          endingTerm = Terms.Ubound
        End If

        For Counter = startingTerm To endingTerm
          If Counter = startingTerm Then
            ' The first term is taken without a separator so that the result never starts with a
            ' dot.
            sTemp = CType( Terms.Item( Counter ), Term ).Term
          Else
                sTemp = sTemp & "." & CType(Terms.Item(Counter), Term).Term
          End If

        Next Counter

                str = sTemp

                Return str
            End Get

    End Property

  '********************************************************************************************
  'Returns true if this is beginning of a With statement that defautl name is "". and false.
  '********************************************************************************************
  Public ReadOnly Property IsWithMemberToken() As Boolean
      Get
            ' Check that the first term contents is a blank.
            If CType(Terms.Item(0), Term).Term = "" Then
                ' An empty first term marks a member written with a leading dot inside a With
                ' block.
                Return True
            Else
                Return False
            End If

      End Get
    End Property
  Public ReadOnly Property WithQualifiedName() As String
      Get
            Dim ln As LogicalLine

            ' Get the With statement that this token is enclosed within and get its expression
            For Each ln In LogicalLine.ContainingLines
                If ln.IsWithLine Then
                        ' Only the first token of the With expression is used. Value keeps its
                        ' empty first term, so it begins with the dot. With "rs" and the token
                        ' ".Fields", the result is "rs.Fields".
                        Return CType(CType(ln, WithLine).Expression.Contents.Item(0), Token).Value & Value
                End If
            Next

            ' Returns "" when no containing line is a With line.
            Return ""

        End Get
  End Property

  '********************************************************************************************
  'FullyQualifiedName function
  'Parameters
  '    None
  'Return values
  '    returns a concatenation of the logical lines name (class and module lines) and the
  '    identifier name
  'Notes:
  '********************************************************************************************
  Public ReadOnly Property FullyQualifiedName() As String
    Get
            ' Don't add the name if the containing line returns an empty name
            If LogicalLine.FullyQualifiedName <> "" Then
                ' Don't add name if this token is a named aggregate line, i.e. is a class line, enum line, struct line, etc.
                If LogicalLine.IsNamedAggregateLogicalLine Then
                        ' A named aggregate line such as a class already carries its own name in
                        ' FullyQualifiedName, so appending Value would repeat it. For class Foo
                        ' inside namespace N the result is "N.Foo", not "N.Foo.Foo".
                        Return LogicalLine.FullyQualifiedName
                Else
                        Return LogicalLine.FullyQualifiedName & "." & Value
                End If
            Else
                ' With an empty containing name, the bare Value is returned, with no leading dot.
                Return Value
            End If
    End Get
  End Property
  '********************************************************************************************
  'FullyQualifiedNameWithoutModule function
  'Parameters
  '    None
  'Return values
  '    returns a concatenation of the logical lines name (class and module lines) and the
  '    identifier name
  'Notes:
  '********************************************************************************************
  Public ReadOnly Property FullyQualifiedNameWithoutModule() As String
    Get
            ' Don't add the name if the containing line returns an empty name
            If LogicalLine.FullyQualifiedNameWithoutModule <> "" Then
                ' Don't add name if this token is a named aggregate line, i.e. is a class line, enum line, struct line, etc.
                If LogicalLine.IsNamedAggregateLogicalLine Then
                        ' The same rule as FullyQualifiedName applies, using the name without the
                        ' module prefix. This is the value FullName returns.
                        Return LogicalLine.FullyQualifiedNameWithoutModule
                Else
                        Return LogicalLine.FullyQualifiedNameWithoutModule & "." & Value
                End If
            Else
                Return Value
            End If

        End Get
  End Property
  '********************************************************************************************
  'Terms property
  '    contains a collection of Terms if this is a qualified identifier
  'Return values
  '    returns the Terms variable
  '********************************************************************************************
  Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
    Get
      Return m_Terms
    End Get
    Set (ByVal Value As TermCollection)
      m_Terms = Value
    End Set
  End Property

  Private m_Terms As TermCollection

  '********************************************************************************************
  'MemberInfo
  '  Contains a reference to the MemberInfo object if this Identifier is a Term that refers
  '    to an external type
  '********************************************************************************************
  Public Property MemberInfo() As System.Reflection.MemberInfo
    Get
      Return m_MemberInfo
    End Get
    Set (ByVal Value As System.Reflection.MemberInfo)
      m_MemberInfo = Value
    End Set
  End Property

  Private m_MemberInfo As System.Reflection.MemberInfo

  '********************************************************************************************
  'serves to identify this token instance as an instance of the IdentifierToken class.  Do not
  'change this line or you will lose naming function and overriding ability
  '********************************************************************************************
  Public Overrides Function IsIdentifierToken() As Boolean Implements IIdentifierDefinition.IsIdentifierToken
    Return True
  End Function

  '********************************************************************************************
  'IsQualifiedName function
  'Parameters
  '    None
  'Return values
  '    returns a boolean value indicating if the name is qualified by including dots or not
  'Notes:
  '
  '********************************************************************************************
  Public ReadOnly Property IsQualifiedName() As Boolean
    Get
      ' A token whose Value was never set has no Terms and is treated as unqualified.
      If IsNothing(Terms) Then
        Return False
      ElseIf Terms.Ubound > 0 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property
  '********************************************************************************************
  'ToTargetLanguage function
  'Parameters
  '    optional qualifier string
  'Return values
  '    returns a string containing any prefix already on the line, the target language verison of this
  '    token, and any suffix already on the line.
  'Notes:
  '   Default implementation (assuming that the target language is the same as the source
  '   language) returns the value for this token
  '********************************************************************************************
  Overrides Public Function ToTargetLanguage( _
                                              Optional ByVal qualifier As String = "" _
                                              ) As String

    ' Return the ToTargetLanguage of the Terms for this identifier.
    Return Terms.ToTargetLanguage
  End Function

  '********************************************************************************************
  'Type function
  '  if this identifier is a Variable, Property, Argument or other identifier with an associated
  '  type then this function returns a pointer to that type
  'Notes:
  '********************************************************************************************
  Public Overridable Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
    Get
      ' The base token has no type. The setter discards its value, so assigning Type on a class
      ' that does not override it has no effect.
      Return Nothing
    End Get
    Set(ByVal Value As IIdentifierDefinition)
      ' Does Nothing
    End Set
  End Property


  '********************************************************************************************
  'serves to identify this token instance as an instance of the VariableNameToken class.  Do
  '    not change this line or you will lose naming function and overriding ability
  '********************************************************************************************
  Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
    Dim bReturn As Boolean

    bReturn = MyBase.IsVariableNameToken

    Return bReturn
  End Function
  '********************************************************************************************
  'returns the module name for this token
  '********************************************************************************************
  Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
      Get
            Dim ln As LogicalLine
            Dim sReturn As String = ""

            For Each ln In LogicalLine.ContainingLines
                If ln.IsModuleLine Then
                    If sReturn = "" Then
                            sReturn = CType(CType(ln, ModuleLine).Name, IdentifierToken).Value
                        Else
                            ' Each module name found is put in front of the result so far. Meeting
                            ' Inner and then Outer in ContainingLines gives "Outer.Inner". The
                            ' result stays "" when there is no module.
                            sReturn = CType(CType(ln, ModuleLine).Name, IdentifierToken).Value & "." & sReturn
                        End If
                    End If
                Next

                Return sReturn
      End Get
  End Property
  '********************************************************************************************
  'returns a boolean variable indicating if this IdentifierToken is a MethodNameToken
  '********************************************************************************************
  Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
    Return IsMethodNameToken()
  End Function
  '********************************************************************************************
  'returns a boolean variable indicating if this IdentifierToken is a PropertyNameToken
  '********************************************************************************************
  Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
    Return IsPropertyNameToken()
  End Function
  '********************************************************************************************
  'returns a boolean variable indicating if this IdentifierToken is a VariableNameToken
  '********************************************************************************************
  Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
    Return IsVariableNameToken()
  End Function
  '********************************************************************************************
  'returns a boolean variable indicating if this IdentifierToken is unknown
  '********************************************************************************************
  Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
      Return False
  End Function
  '********************************************************************************************
  'RoutineNameToken - serves to identify this token instance as an instance of the
  '  RoutineNameToken class.  Do not
  'change this line or you will lose naming function and overriding ability
  '********************************************************************************************
  Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
    Dim bReturn As Boolean

    bReturn = MyBase.IsRoutineNameToken

    Return bReturn
  End Function
  '********************************************************************************************
  '  IsArray function
  '    Returns true if this is an array variable/property/parameter and false otherwise
  '********************************************************************************************
  Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
    Get
      Dim bReturn As Boolean

      If IsNothing(Type) Then
        bReturn = False
      ElseIf Type.IsIdentifierToken AndAlso CType(Type, IdentifierToken).Value = "ArrayList" Then
        bReturn = True
      Else
        ' This guard stops a type that refers to itself from recursing without end. Any other type
        ' delegates to its own IsArray.
        If Not Type Is Me Then
          bReturn = Type.IsArray
        Else
          bReturn = False
        End If
      End If

      Return bReturn
    End Get
  End Property
  '********************************************************************************************
  'ResolveTerm function
  'Parameters
  '   IdentifierToken
  'Return values
  '   a boolean value indicating if the term got resolved or not
  'Notes:
  '   this routine attempts to resolve the term as specified by this token.
  '********************************************************************************************
  Public Overridable ReadOnly Property ResolveTerm( _
                                                   ByVal term As Term, _
                                                   Optional ByVal identifier As String = "", _
                                                   Optional ByVal includeProtected As Boolean = False _
                                                   ) As Boolean Implements IIdentifierDefinition.ResolveTerm
    Get
      ' VB identifiers are case-insensitive, so the term text is uppercased once here and compared
      ' against uppercased names below.
      Dim s As String = term.Term.ToUpper()
      Dim ln As LogicalLine
            Dim lnA As NamedAggregrateLogicalLine
            Dim cArguments As ArgumentDefinitionCollection
            Dim sig As ArgumentDefinition
            Dim lnAggregate As ArrayList = New ArrayList

            ' The token's own line is added ahead of the enclosing lines only when it is an
            ' aggregate line, so a class or procedure line is searched before the scopes around
            ' it.
            If LogicalLine.IsAggregateLogicalLine Then
      lnAggregate.Add(LogicalLine)
      End If

      ' create a list of enclosing lines
      For Each ln In LogicalLine.ContainingLines
        lnAggregate.Add(ln)
      Next ln

            ' Scopes are searched in list order: the token's own aggregate line, then its
            ' containing lines. Within each line the checks run in a fixed order: declared
            ' identifiers, then the line's own name, then its arguments, then the superclass
            ' chain. The first match returns at once, so an inner declaration hides an outer one
            ' with the same name. Every entry is cast to AggregateLogicalLine, so ContainingLines
            ' must hold only aggregate lines or the cast throws.
            For Each ln In lnAggregate

                ' try each containing aggregate line
                If CType(ln, AggregateLogicalLine).Identifiers.ResolveTerm(term, "") Then
                    ' This path sets only ResolutionType. Definition is not assigned here.
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If

                If ln.IsNamedAggregateLogicalLine Then
                    lnA = CType(ln, NamedAggregrateLogicalLine)

                    ' A matching name is not enough. CanAssignDefinition must also accept the
                    ' candidate, and if it refuses, the search goes on to the arguments and outer
                    ' scopes.
                    If CType(lnA.Name, IdentifierToken).Value.ToUpper = s AndAlso _
                                 term.CanAssignDefinition(lnA.Name) Then
                        term.Definition = lnA.Name
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_NAME
                        Return True
                    End If

                    ' try each argument in containing procedure
                    cArguments = lnA.Arguments
                    For Each sig In cArguments.Contents
                        If CType(sig.Name, IdentifierToken).Value.ToUpper = s AndAlso _
                                 term.CanAssignDefinition(sig.Name) Then
                            term.Definition = sig.Name
                            term.ResolutionType = ModResolutionTypes.ResolutionType.ARGUMENT
                            Return True
                        End If
                    Next

                    ' check for any inherited identifiers
                    If ln.IsClassLine Then
                        ' Walks the superclass chain until Superclass is Nothing. The first
                        ' ancestor that resolves the term ends the whole search. Each ancestor is
                        ' asked with the default identifier and includeProtected arguments.
                        Dim superclass As IClassDefinition = CType(ln, ClassLine).Superclass
                        While Not IsNothing(superclass)
                            If superclass.ResolveTerm(term) Then
                                Return True
                            End If
                            superclass = superclass.Superclass
                        End While
                    End If

                End If

            Next


            Return False
        End Get
    End Property
  '********************************************************************************************
  '  Description function
  '    Returns a string containing the description of this token
  '********************************************************************************************
  Public Overrides Function Description() As String Implements IIdentifierDefinition.Description
    Return MyBase.Description
  End Function

  Public Overridable Function IsMethodNameToken() As Boolean
    Return False
  End Function
  '********************************************************************************************
  'TargetLanguageEventHandler function
  'Parameters
  '  qualifier = qualifier on the identifier
  'Return values
  '  returns a string containing the ToTargetLanguage of this token
  '********************************************************************************************
  Overridable Function TargetLanguageEventHandler( _
                                          ByVal delegateTokens As DelegateTokenCollection, _
                                          Optional ByVal qualifier As String = "" _
                                          ) As String Implements IIdentifierDefinition.TargetLanguageEventHandler
    Return ""

  End Function

  '********************************************************************************************
  'Description:
  '   This function returns the constructors of the class named by this token.
  'Parameters:
  '   none
  'Returns:
  '   Reference to the SameNamedMethods collection of the constructors
  '********************************************************************************************
  Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors

        ' Any exception is reported and turned into an empty "New" collection, so callers always
        ' receive a collection and never Nothing.
        Try
            If IsClassNameToken() Then
                ' This cast relies on IsClassNameToken being true only when the containing line is
                ' a ClassLine.
                Return (CType(LogicalLine, ClassLine).Constructors)
            Else
                Return (New SameNamedMethods("New"))
            End If
        Catch e As Exception
            HandleException(Project, e)
            Return (New SameNamedMethods("New"))
        End Try

  End Function
  '********************************************************************************************
  'ImplementsCollectionInterface method
  '********************************************************************************************
  Public Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
    If Me.IsArgumentNameToken Then
      ' Any failure along the Definition.Type.Type chain, for example a Nothing link, is ignored
      ' and the check falls through to the class-name test.
      Try
        With CType(Me, ArgumentNameToken)
          Return ( .Definition.Type.Type.ImplementsCollectionInterface )
        End With
      Catch
      End Try
    End If

    If IsClassNameToken Then
      Return ( CType(Me.LogicalLine, ClassLine).ImplementsCollectionInterface )
    End If
    Return ( False )
  End Function
  '********************************************************************************************
  'serves to identify this token instance as an instance of the ArgumentNameToken class.  Do
  '    not change this line or you will lose naming function and overriding ability
  '********************************************************************************************
  Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
    Dim bReturn As Boolean

    bReturn = False

    Return bReturn
  End Function

    Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    '*********************************************************************
    '   TermsNamed
    '       accepts a string parameter
    '       returns an arraylist of terms "s" that are contained within the identifier (caseless)
    '*********************************************************************
    Function TermsNamed(ByVal s As String) As ArrayList

        Dim coll As ArrayList = New ArrayList


        ' cycle through the identifier
        Dim t As Term
        ' All terms matching the text, ignoring case, are returned in term order. The list is
        ' empty when none match.
        For Each t In Terms.Contents
            ' match string (caseless)
            If t.Term.ToUpper = s.ToUpper Then coll.Add(t)
        Next

        ' return collection
        Return coll
    End Function


    '********************************************************************************************
    'returns the logical line that contains this Token
    '********************************************************************************************
    Public Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        Return MyBase.LogicalLine
    End Function


    '********************************************************************************************
    'returns the FullyQualifiedName without the leading module name
    '********************************************************************************************
    Public Function FullName() As String Implements IIdentifierDefinition.FullName
        Return FullyQualifiedNameWithoutModule
    End Function

   '********************************************************************************************
   'virtual function that should be overridden on class and namespace lines
   'DO NOT DELETE
   '********************************************************************************************
   Public Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
      ' The base class maps every identifier to Object. Class and namespace tokens are meant to
      ' override this.
      Return GetType(Object)
   End Function

   '********************************************************************************************
   'IsIndexable function
   '********************************************************************************************
   Public Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
      ' A token can be indexed when it is an array or its type has a default property.
      If IsArray OrElse IsTypeWithDefaultProperty Then
            Return True
        Else
            Return False
        End If
  End Function
  '********************************************************************************************
  'returns true if this is an external object
  '********************************************************************************************
  Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
    Dim bReturn As Boolean

        bReturn = False

        Return bReturn
    End Function
    '********************************************************************************************
    'TypeNameToken - serves to identify this token instance as an instance of the
    '   TypeNameToken class.  Do not
    'change this line or you will lose naming function and overriding ability
    '********************************************************************************************
    Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        Dim bReturn As Boolean

        bReturn = MyBase.IsTypeNameToken

        Return bReturn
    End Function

    '********************************************************************************************
    'SubNameToken - serves to identify this token instance as an instance of the
    '   SubNameToken class.  Do not
    'change this line or you will lose naming function and overriding ability
    '********************************************************************************************
    Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Dim bReturn As Boolean

        bReturn = MyBase.IsSubNameToken

        Return bReturn
    End Function

    Public Overridable Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
        Return False
    End Function

    Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function


  Public Overridable Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
      ' Any exception, or a line that is not a class line, yields "". An empty string therefore
      ' means no default property name.
      Try
          Dim ln As LogicalLine
          ln = Me.LogicalLine()
          If ln.IsClassLine() Then
              Return (CType(ln, ClassLine).DefaultPropertyName)
          Else
              Return ("")
          End If
      Catch e As Exception
          HandleException(e)
          Return ("")
      End Try
  End Function

    Public Overridable Function IsEnum() As Boolean Implements IIdentifierDefinition.IsEnum
        Return False
    End Function

    Public Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
        Return True
    End Function
End Class
