''' <summary>
''' Abstract literal token base that marks its subclasses as numeric through IsNumericToken. Its
''' constructors either copy an existing token or build one from a logical line token collection, an
''' index, the value text and an in-attribute flag.
''' </summary>
Public MustInherit Class NumericToken
    Inherits LiteralToken

#Region "Constructors"
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
#End Region

#Region "Interface Functions"

    ''' <summary>Identifies the Token as an Numeric Token</summary>
    Public Overrides Function IsNumericToken() As Boolean
        Return True
    End Function

#End Region

End Class
