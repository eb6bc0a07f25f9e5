''' <summary>
''' Modifier token collection for event declarations; both constructors forward to the base and add
''' no behaviour.
''' </summary>
Public NotInheritable Class EventModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
