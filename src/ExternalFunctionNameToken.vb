''' <summary>
''' Name token of an external Declare Function; it differs from its base only in reporting
''' IsExternalFunctionNameToken as True.
''' </summary>
Public NotInheritable Class ExternalFunctionNameToken
    Inherits ExternalMethodNameToken

    '''/ <summary>
    '''/ Constructs an empty name token.
    '''/ </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    '''/ <summary>
    '''/ Constructs a name token from the given token.
    '''/ </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsExternalFunctionNameToken() As Boolean
        Return True
    End Function

End Class
