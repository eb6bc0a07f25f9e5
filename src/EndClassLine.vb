''' <summary>
''' Closing line for End Class. ClosesLine ties it to ClassLine, so it ends that block.
''' </summary>
Public NotInheritable Class EndClassLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndClassLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(ClassLine)
		End Get
	End Property
End Class
