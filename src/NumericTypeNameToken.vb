''' <summary>
''' Type name token that reports itself as a numeric type name through IsNumericTypeNameToken. Like
''' its siblings, it can copy an existing token or be built from a token collection, index, value
''' and attribute flag.
''' </summary>
Public NotInheritable Class NumericTypeNameToken
    Inherits TypeNameToken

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

    ''' <summary>Identifies the Token as a Numeric Type Name</summary>
    Public Overrides Function IsNumericTypeNameToken() As Boolean
        Return True
    End Function
#End Region

End Class
