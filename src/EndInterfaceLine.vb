''' <summary>
''' Closing line that ends an InterfaceLine block.
''' </summary>
Public NotInheritable Class EndInterfaceLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			ClosesLine = GetType(InterfaceLine)
		End Get
	End Property
End Class
