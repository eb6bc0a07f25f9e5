''' <summary>
''' Modifier collection for class declarations; both constructors pass to the base, the second with
''' a start and end index.
''' </summary>
Public NotInheritable Class ClassModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub
End Class
