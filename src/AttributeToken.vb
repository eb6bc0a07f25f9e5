''' <summary>
''' Value token that marks attribute text. Its constructors pass straight through to ValueToken,
''' including one that copies from an existing token, and IsAttributeToken returns True.
''' </summary>
Public NotInheritable Class AttributeToken
    Inherits ValueToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                   ByVal logicalLineIndex As Integer, _
                   ByVal value As String, _
                   ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public Overrides Function IsAttributeToken() As Boolean
        Return True
    End Function
End Class
