''' <summary>
''' The initializer token range of a constant definition, created by ConstantDefinition as its
''' value, with no behavior of its own.
''' </summary>
Public NotInheritable Class ConstantExpressionTokenCollection
	Inherits VariableConstantInitializerTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
