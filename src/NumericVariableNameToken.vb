''' <summary>
''' Variable name token that reports itself as naming a numeric variable through
''' IsNumericVariableNameToken. Its constructors copy an existing token or take a token collection,
''' index, value and attribute flag, all forwarded to VariableNameToken.
''' </summary>
Public NotInheritable Class NumericVariableNameToken
    Inherits VariableNameToken

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

#End Region

#Region "Class Attributes"

    ''' <summary>Identifies the Token as a Numeric variable name</summary>
    Public Overrides Function IsNumericVariableNameToken() As Boolean
        Return True
    End Function
#End Region

End Class
