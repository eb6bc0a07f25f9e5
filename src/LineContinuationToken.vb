''' <summary>
''' Token for the VB line-continuation underscore. Its Keyword is "_" and IsLineContinuationToken
''' returns True, while position and attribute context are passed on to SpecialCharacterToken.
''' </summary>
Public NotInheritable Class LineContinuationToken
	Inherits SpecialCharacterToken
	Public Sub New()
	End Sub
	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
	End Sub
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "_"
		End Get
	End Property
	Public Overrides Function IsLineContinuationToken() As Boolean
		IsLineContinuationToken = True
	End Function
End Class
