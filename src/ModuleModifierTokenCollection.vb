''' <summary>
''' Modifier list for `Module` declarations; `ModuleLine.CreateModifierCollection` builds it from a
''' token range, and both constructors just pass their arguments on.
''' </summary>
Public NotInheritable Class ModuleModifierTokenCollection : Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub
End Class
