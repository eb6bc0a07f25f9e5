''' <summary>
''' Modifier token collection for routine lines; both constructors simply forward to
''' ModifierTokenCollection.
''' </summary>
Public Class RoutineModifierTokenCollection
	Inherits ModifierTokenCollection

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

#End Region


End Class 'RoutineModifierTokenCollection
