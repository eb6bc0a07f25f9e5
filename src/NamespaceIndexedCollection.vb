''' <summary>
''' Maps upper-cased namespace names to a NamespaceLineCollection, so lookups ignore case.
''' </summary>
Public NotInheritable Class NamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

    'The following sub adds an empty link between the NameSpacename and NameSpace line.  This only happens when we are
    '   scanning the file to determine its root namespace--to keep a definition of all namespaces contained
    ' in the file.  If we pass in the namespaces like the rest of the structures built by the Analyzer, then we don't
    ' need this procedure.
    Overloads Sub Add(ByVal nameSpaceName As String)
        Try
            'Don't add the same namespace name and namespaceline more than once
            If Not Me.Contains(nameSpaceName) Then
                ' The two-argument Add creates an empty collection; Nothing itself is not stored.
                Me.Add(nameSpaceName, CType(Nothing, NamespaceLine))
            End If
        Catch ex As System.Exception
            HandleException(ex)
        End Try
    End Sub

    Overloads Sub Add(ByVal nameSpaceName As String, ByVal nameSpaceLine As NamespaceLine)
        Try
            'Don't add the same namespace name more than once
            If Not Me.Contains(nameSpaceName) Then
                ' Keys are stored upper-cased, and Contains and Item upper-case as well, so A.B
                ' and a.b share one entry.
                MyBase.Add(nameSpaceName.ToUpper, New NamespaceLineCollection())
            End If
            'Always add the namespace line
            CType(Me.Item(nameSpaceName), NamespaceLineCollection).Add(nameSpaceLine)
        Catch ex As System.Exception
            HandleException(ex)
        End Try
    End Sub

    Function ResolveTerm(ByVal term As Term) As Boolean
        Try
            'Try to get the NamespaceLine object that corresponds to this term.  If true,
            '  set up the appropriate info for the definition

            'Mainly looking for Namespaces that correspond to the identifier
            Dim identifier As String = term.Identifier.ToUpper
            ' The identifier is upper-cased here as well as in Contains and Item.
            If Not Me.Contains(identifier) Then Return False
            Dim n As NamespaceLineCollection = Me.Item(identifier)
            ' An empty collection counts as unresolved.
            If n.Length = 0 Then Return False

            ' Only the first line registered under the name is used as the definition.
            Dim t As NamespaceLine = n(0)
            term.Definition = t.Name
            Return True
        Catch ex As System.Exception
            ' Any exception is reported through HandleException and treated as unresolved.
            HandleException(ex)
            Return False
        End Try
    End Function

    Default Public Overrides ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            Try
                ' A Nothing key is answered with False rather than passed to the base.
                If key Is Nothing Then Return False

                'First look for the namespace
                Return MyBase.Contains(key.ToUpper)
            Catch ex As System.Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Overloads Overrides ReadOnly Property Item(ByVal key As String) As Object
        Get
            Try
                ' A Nothing key is answered with Nothing rather than passed to the base.
                If key Is Nothing Then Return Nothing

                Return MyBase.Item(key.ToUpper)
            Catch ex As System.Exception
                HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property

End Class
