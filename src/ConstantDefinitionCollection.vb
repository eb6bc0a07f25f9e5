''' <summary>
''' Makes every definition parsed from a Const line a ConstantDefinition.
''' </summary>
Public NotInheritable Class ConstantDefinitionCollection
	Inherits VariableConstantDefinitionCollection

	''' <summary>
	''' Creates an empty collection through the base constructor, with no line to parse.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Hands the line and its start and end indexes to the base constructor unchanged.
	''' </summary>
	Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(line, startIndex, endIndex)
	End Sub

	''' <summary>
	''' Returns a ConstantDefinition for the given index range of the line.
	''' </summary>
	Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
		Return New ConstantDefinition(line, startIndex, endIndex)
	End Function

	''' <summary>
	''' Builds its own ConstantDefinition rather than calling CreateDefinition, then adds it.
	''' </summary>
	Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Add(New ConstantDefinition(line, startIndex, endIndex))
	End Sub

End Class
