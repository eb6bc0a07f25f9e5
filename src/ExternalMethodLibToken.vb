''' <summary>
''' Holds the token after Lib in a Declare statement. ExternalMethodLine.Parse builds it from that
''' token, and its target text is appended directly after the DllImport prefix as the library
''' argument.
''' </summary>
Public NotInheritable Class ExternalMethodLibToken : Inherits ExternalMethodClauseToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub
    Public Overrides Function IsExternalMethodLibToken() As Boolean
        Return True
    End Function
End Class
