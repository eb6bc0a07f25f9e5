''' <summary>
''' Identifier definition for a class, exposing its superclass definition and a converter object.
''' </summary>
Public Interface IClassDefinition
    Inherits IIdentifierDefinition

    ReadOnly Property Superclass() As IClassDefinition
    ReadOnly Property Self() As VBConverterObject

End Interface
