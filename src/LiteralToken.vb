''' <summary>
''' Abstract base for literal value tokens. It answers True to IsLiteralToken, passes every
''' constructor's arguments to ValueToken, and requires each subclass to supply its own Definition.
''' </summary>
Public MustInherit Class LiteralToken
	Inherits ValueToken
    Public MustOverride Function Definition() As IIdentifierDefinition
	Protected Sub New()
		MyBase.New()
	End Sub
	Protected Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub
	Public Overrides Function IsLiteralToken() As Boolean
		IsLiteralToken = True
	End Function
End Class
