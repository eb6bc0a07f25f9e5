''' <summary>
''' Modifier collection over a token range of an Enum line. It adds no members, so it behaves as
''' ModifierTokenCollection and differs only in type.
''' </summary>
Public NotInheritable Class EnumModifierTokenCollection
    Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
