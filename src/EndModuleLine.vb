''' <summary>
''' Closing line that ends a ModuleLine block.
''' </summary>
Public NotInheritable Class EndModuleLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			ClosesLine = GetType(ModuleLine)
		End Get
	End Property
End Class
