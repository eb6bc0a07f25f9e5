'''<summary>
'''Represents a Visual Basic Sub Name Token.
'''</summary>
Public NotInheritable Class SubNameToken
    Inherits RoutineNameToken 


    Sub New()
        MyBase.New()
    End Sub 'New

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub 'New

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub 'New


    ''' <summary>
    ''' Always true. Callers can tell a Sub name apart from other routine name tokens without
    ''' checking the type.
    ''' </summary>
    Public Overrides Function IsSubNameToken() As Boolean
        Return True
    End Function 'IsSubNameToken

End Class 'SubNameToken
