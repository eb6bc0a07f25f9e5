''' <summary>
''' Closing line for End If, which ends the block started by an IfThenLine.
''' </summary>
Public NotInheritable Class EndIfLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndIfLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(IfThenLine)
		End Get
	End Property

End Class
