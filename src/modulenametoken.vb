''' <summary>
''' Name token of a module line; it resolves terms by looking them up in that module's identifiers.
''' Construction is passed straight to `AggregateNameToken`.
''' </summary>
Public NotInheritable Class ModuleNameToken : Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub
    Public Overrides Function IsModuleNameToken() As Boolean
        Return True
    End Function
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' The owning line is cast to `ModuleLine`. Any failure, including a failed cast, goes
            ' to `HandleException` and counts as not resolved.
            Try
                Dim myModule As ModuleLine = CType(Me.LogicalLine, ModuleLine)
                Return myModule.Identifiers(term)

            Catch ex As System.Exception
                HandleException(ex)
                Return False

            End Try
        End Get
    End Property
End Class
