''' <summary>
''' Abstract base with no members of its own, deriving from VBConverterObject.
''' </summary>
Public MustInherit Class Classifier
	Inherits VBConverterObject
	

End Class
