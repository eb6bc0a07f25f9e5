''' <summary>
''' Describes a declared identifier through a set of predicates saying what kind of thing it is,
''' along with its type, arguments, constructors, declaring line, full name and the terms that
''' reference it. It also covers default-property details and whether the identifier maps to a
''' system type or an external object.
''' </summary>
Public Interface IIdentifierDefinition
    Inherits IVBConverterObject

    Function IsStruct() As Boolean

    Property References() As TermCollection
    Property Terms() As TermCollection

    Function IsIndexable() As Boolean
    Function IsClassNameToken() As Boolean
    Function IsSubNameToken() As Boolean
    Function IsArgumentNameToken() As Boolean
    Function IsVariableNameToken() As Boolean
    Function IsTypeNameToken() As Boolean
    ReadOnly Property ModuleName() As String
    Function IsMethod() As Boolean
    Function IsRoutineNameToken() As Boolean
    ReadOnly Property IsArray() As Boolean
    Function Description() As String
    Function IsDefaultProperty() As Boolean
    Function IsTypeWithDefaultProperty() As Boolean
    Function DefaultPropertyType() As IIdentifierDefinition
    Function IsTypeDefinition() As Boolean
    ''' <summary>
    ''' Builds target-language text naming an event handler from the given delegate tokens, with an
    ''' optional qualifier that defaults to empty.
    ''' </summary>
    Function TargetLanguageEventHandler(ByVal _
                delegateTokens As DelegateTokenCollection, Optional ByVal _
                qualifier As String = "") As String
    Function Constructors() As SameNamedMethods
    Function ImplementsCollectionInterface() As Boolean
    Function LogicalLine() As LogicalLine
    Function FullName() As String
    Function SystemType() As System.Type
    Function IsExternalObject() As Boolean
    Function IsShared() As Boolean
    Function IsVariable() As Boolean
    Function IsProperty() As Boolean
    Function IsField() As Boolean
    Function IsUnknown() As Boolean
    Function IsEnum() As Boolean
    Function IsTokenDefinition() As Boolean
    Function DefaultPropertyName() As String
    Property [Type]() As IIdentifierDefinition
    ReadOnly Property Arguments() As ArgumentDefinitionCollection
    ''' <summary>
    ''' Default indexed property that reports whether a term resolves against this definition,
    ''' optionally matched by identifier and optionally including protected members. The options
    ''' default to empty and False.
    ''' </summary>
    Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", _
                Optional ByVal includeProtected As Boolean = False) As Boolean
End Interface
