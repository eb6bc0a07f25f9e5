''' <summary>
''' Common base for the Lib and Alias clause tokens of a Declare statement. It adds only the
''' IsExternalMethodClauseToken flag to StringToken, and every constructor forwards unchanged.
''' </summary>
Public MustInherit Class ExternalMethodClauseToken : Inherits StringToken
	Protected Sub New()
		MyBase.New()
	End Sub
	Protected Sub New(ByVal t as Token)
		MyBase.new(t)
	End Sub
	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub
    Public Overrides Function IsExternalMethodClauseToken() As Boolean
        Return True
    End Function
End Class
