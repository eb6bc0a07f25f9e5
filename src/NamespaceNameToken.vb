''' <summary>
''' Name token of a namespace declaration, flagged as both a namespace name and a type definition.
''' ResolveTerm first tries the base resolution. If that fails, it looks up this token's value in
''' Project.Namespaces, where NamespaceIndexedCollection upper-cases keys, so the lookup ignores
''' case. It then checks the identifiers of every other NamespaceLine stored under that name,
''' skipping its own line so a declaration cannot match itself. After that it asks each module line
''' recorded for the namespace. It returns False when the name is not registered or nothing matches.
''' Any exception goes to HandleException and yields False.
''' </summary>
Public NotInheritable Class NamespaceNameToken
    Inherits TypeToken

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNamespaceNameToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function
#End Region

#Region "Interface Functions"
    Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                If MyBase.ResolveTerm(term, identifier, includeProtected) Then Return True

                'Go thru the NamespacesNameCollection Project property
                Dim n As NamespaceLineCollection = Project.Namespaces.Item(Me.Value)
                If n Is Nothing Then Return False

                'Look first in namespace line store
                Dim nsLine As NamespaceLine
                For Each nsLine In n.Contents
                    If Not nsLine Is Me.LogicalLine() Then
                        If nsLine.Identifiers(term) Then Return True
                    End If
                Next

                'Look into Modules store (and their definitions)
                Dim modLine As ModuleLine
                For Each modLine In n.Modules.Contents
                    If modLine.ResolveTerm(term, identifier, includeProtected) Then Return True
                Next

                Return False
            Catch ex As System.Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property
#End Region

End Class
