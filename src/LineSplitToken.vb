''' <summary>
''' Token for the colon that separates statements on one line. Its Keyword is ":" and
''' IsLineSplitToken returns True, with construction delegated to SpecialCharacterToken.
''' </summary>
Public NotInheritable Class LineSplitToken
	Inherits SpecialCharacterToken
	Public Sub New()
	End Sub
	Public Overrides Function IsLineSplitToken() As Boolean
		IsLineSplitToken = True
	End Function
	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
	End Sub
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = ":"
		End Get
	End Property
End Class
