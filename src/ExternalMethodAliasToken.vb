''' <summary>
''' Marks the string token that follows Alias in a Declare statement. ExternalMethodLine.Parse
''' builds one from that token, and its target text becomes the DllImport EntryPoint value.
''' </summary>
Public NotInheritable Class ExternalMethodAliasToken : Inherits ExternalMethodClauseToken
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub
    Public Overrides Function IsExternalMethodAliasToken() As Boolean
        Return True
	End Function
End Class
