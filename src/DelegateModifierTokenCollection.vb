''' <summary>
''' Modifier collection for delegate declarations, built over a token range in the same way as its
''' base.
''' </summary>
Public NotInheritable Class DelegateModifierTokenCollection
	Inherits ModifierTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
