''' <summary>
''' Modifier collection for external method lines; both constructors forward unchanged to
''' ModifierTokenCollection.
''' </summary>
Public NotInheritable Class ExternalMethodModifierTokenCollection : Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
