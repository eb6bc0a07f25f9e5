' Type name token for the name an Imports clause brings in; ImportDefinition builds one from the
' clause's last token, and IsImportTypeNameToken marks it.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportTypeNameToken
    Inherits TypeNameToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsImportTypeNameToken() As Boolean
        Return True
    End Function
End Class
