''' <summary>
''' Modifier token collection for Structure lines; its two constructors only forward to the base,
''' either empty or with a source collection and start and end indexes.
''' </summary>
Public NotInheritable Class StructureModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, _
    ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
