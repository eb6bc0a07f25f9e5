''' <summary>
''' Name token of an Enum declaration: it reports itself as a type definition and as an enum, and
''' resolves terms through its EnumLine's Identifiers.
''' </summary>
Public NotInheritable Class EnumNameToken
    Inherits AggregateNameToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Overrides Function IsEnumNameToken() As Boolean
        Return True
    End Function
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The identifier and includeProtected arguments are not used; the lookup always passes an
    ''' empty identifier. Any exception, such as a failed cast when the owning line is not an
    ''' EnumLine, goes to HandleException and yields False.
    ''' </summary>
    Default Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try

                Dim el As EnumLine = CType(LogicalLine(), EnumLine)
                Return el.Identifiers(term, "")

            Catch ex As System.Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property
    Public Overrides Function IsEnum() As Boolean
        Return True
    End Function

End Class
