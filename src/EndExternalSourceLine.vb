''' <summary>
''' Closing line that ends an ExternalSourceLine block.
''' </summary>
Public NotInheritable Class EndExternalSourceLine
	Inherits AggregateClosureLine

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(ExternalSourceLine)
		End Get
	End Property

End Class
