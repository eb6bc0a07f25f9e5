Option Strict On
''' <summary>
''' Reference to an interface by name, built for each entry of an InterfaceNameTokenCollection.
''' IsTypeReference marks it as naming a type rather than a value.
''' </summary>
Public NotInheritable Class InterfaceReferenceToken
    Inherits IdentifierReferenceToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

    Public Overrides Function IsInterfaceReferenceToken() As Boolean

        Return True

    End Function

#End Region

#Region " InterfaceReference Pattern "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

#End Region


    ''' <summary>
    ''' Always True, so every interface reference is treated as a type reference.
    ''' </summary>
    Public Overrides Function IsTypeReference() As Boolean

        Return True

    End Function

End Class
