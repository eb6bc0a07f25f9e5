''' <summary>
''' Wraps the identifier that names a "#Const" constant as a defining identifier token, built from
''' an existing token or from a position and text, and answers true to the constant-name query.
''' </summary>
Public NotInheritable Class ConditionalConstantNameToken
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

	Public Overrides Function IsConstantNameToken() As Boolean
		Return True			
	End Function

End Class
