' Abstract identifier token for the name a Declare statement defines. It only sets the
' IsExternalMethodNameToken flag, and all three constructors forward unchanged to
' DefiningIdentifierToken.
Imports System.Runtime.InteropServices
Imports System.Reflection.Assembly

Public MustInherit Class ExternalMethodNameToken : Inherits DefiningIdentifierToken
    Protected Sub New() 
        MyBase.New()
    End Sub    
    Protected Sub New(ByVal t as Token) 
        MyBase.new(t)
    End Sub    
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _ 
            ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsExternalMethodNameToken() As Boolean
        Return True
    End Function
End Class
