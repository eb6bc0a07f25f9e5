''' <summary>
''' Holds the value tokens of a "#Const" line as a range cut from a parent collection by start and
''' end index.
''' </summary>
Public NotInheritable Class ConditionalConstantExpressionTokenCollection
	Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub


	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub


End Class
