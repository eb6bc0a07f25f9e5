''' <summary>
''' Holds the initializer tokens of a routine parameter; the ranged constructor passes its token
''' span unchanged to the base collection.
''' </summary>
Public NotInheritable Class ArgumentInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Public Sub New()

    End Sub
    Public Sub New(ByVal tokenCollection As tokenCollection, ByVal startIndex As Int32, ByVal endIndex As Int32)
        MyBase.New(tokenCollection, startIndex, endIndex) ' we could put initval here
    End Sub


End Class
