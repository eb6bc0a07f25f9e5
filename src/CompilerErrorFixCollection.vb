''' <summary>
''' Adds no members, taking all its behaviour from VBConverterObjectCollection.
''' </summary>
Public NotInheritable Class CompilerErrorFixCollection
    Inherits VBConverterObjectCollection
End Class
