''' <summary>
''' Name token of a routine parameter; it reports itself as an argument name and resolves its type
''' through the definition it is linked to.
''' </summary>
Public NotInheritable Class ArgumentNameToken
    Inherits VariableConstantNameToken

    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsArgumentNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Int32, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub


    ''' <summary>
    ''' A new empty collection is built on every read, so callers never see Nothing, but anything
    ''' added to it is lost.
    ''' </summary>
    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            ' better to create a dummy than to handle nothing everywhere
            Return New ArgumentDefinitionCollection
        End Get
    End Property

    ''' <summary>
    ''' An enum definition is returned as itself; any other definition is cast to
    ''' ArgumentDefinition, so a definition of another kind throws InvalidCastException. The setter
    ''' discards assigned values.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If Definition Is Nothing Then Return Nothing

            ' definition can be enum
            Dim e As EnumDefinition = TryCast(Definition, EnumDefinition)
            If Not e Is Nothing Then Return Definition

            Return CType(Definition, ArgumentDefinition).Type
        End Get
        Set(ByVal Value As vbtojs2003.IIdentifierDefinition)
        End Set
    End Property
End Class
