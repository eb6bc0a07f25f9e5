' Defining identifier token for the alias in an Alias = Type import clause. ImportDefinition wraps
' the clause's first token in it, and IsImportAliasNameToken lets other code recognize it.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportAliasNameToken : Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsImportAliasNameToken() As Boolean
        Return True
    End Function
End Class
