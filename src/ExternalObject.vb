''' <summary>
''' Supplies default answers for the IIdentifierDefinition interface so external definitions can be
''' queried like source definitions, with subclasses overriding what applies. Most queries return
''' False, an empty string or Nothing, Type returns the object itself, and SystemType returns
''' Object. Arguments and Constructors build a new empty ArgumentDefinitionCollection or a "New"
''' SameNamedMethods on every call, so changes to a returned instance are not seen on the next call.
''' References is the only stored state: it is created on first read and can be replaced. The Terms
''' and Type setters discard their values, and four name-token flags defer to the base class.
''' </summary>
Public MustInherit Class ExternalObject : Inherits VBConverterObject : Implements IIdentifierDefinition
    Private m_References As TermCollection

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            Return New ArgumentDefinitionCollection
        End Get
    End Property

    Public Overridable Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        Return New SameNamedMethods("New")
    End Function

    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            If IsNothing(m_References) Then
                m_References = New TermCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
        Return True
    End Function

    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Overridable Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal Value As TermCollection)
        End Set
    End Property

    Public Overridable Property [Type]() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Me
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overridable ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property

    Public Overridable Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return False
    End Function

    Public Overridable Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return False
    End Function

    Public Overridable Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return False
    End Function

    Public Overridable Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get
            Return False
        End Get
    End Property

    Public Overridable Function Description() As String Implements IIdentifierDefinition.Description
        Return ""
    End Function

    Public Overridable Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function

    Public Overridable Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler
        Return ""
    End Function

    Public Overridable Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
        Return False
    End Function

    Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    Public Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        Return Nothing
    End Function

    Public Overridable Function FullName() As String Implements IIdentifierDefinition.FullName
        Return ""
    End Function

    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
        Return Nothing
    End Function

    Public Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
        Return GetType(Object)
    End Function

    Public Overridable Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        Return MyBase.IsTypeNameToken()
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken()
    End Function

    Public Overridable Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
        Return False
    End Function

    Public Overridable Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function

    Public Overridable Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Return ""
    End Function

    Public Overridable Function IsEnum() As Boolean Implements IIdentifierDefinition.IsEnum
        Return False
    End Function

    Public Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
        Return False
    End Function
End Class
