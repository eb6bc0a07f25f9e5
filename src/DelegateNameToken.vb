''' <summary>
''' Defining identifier for the name of a delegate. It reports itself as a type definition, and like
''' other declared names it registers in its scope and in the project when it is constructed.
''' </summary>
Public NotInheritable Class DelegateNameToken
	Inherits DefiningIdentifierToken

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub
	Public Sub New(ByVal s As String)
		MyBase.New(s)
	End Sub

	Public Overrides Function IsDelegateNameToken() As Boolean
		Return True
	End Function

	Public Overrides Function IsTypeDefinition() As Boolean
		Return True
	End Function

End Class
