''' <summary>
''' Name token for a routine declaration. All three constructors forward to AggregateNameToken, and
''' it answers True to both IsMethodNameToken and IsRoutineNameToken, so code testing tokens with
''' those predicates treats it as a method name.
''' </summary>
Public Class RoutineNameToken
    Inherits AggregateNameToken

#Region " Constructors "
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

    Public Overrides Function IsMethodNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean
        Return True
    End Function

#Region " Properties "
#End Region

End Class
