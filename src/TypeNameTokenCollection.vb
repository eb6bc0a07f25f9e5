''' <summary>
''' Collection of identifier reference tokens for type names; it adds no members of its own.
''' </summary>
Public NotInheritable Class TypeNameTokenCollection
	Inherits IdentifierReferenceTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

End Class
