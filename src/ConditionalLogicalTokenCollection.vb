''' <summary>
''' An empty token collection type that has only a parameterless constructor.
''' </summary>
Public NotInheritable Class ConditionalLogicalTokenCollection
	Inherits TokenCollection


	Public Sub New()
		MyBase.New()
	End Sub


End Class
