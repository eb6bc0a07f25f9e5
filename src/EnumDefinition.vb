''' <summary>
''' The definition of an Enum taken as a parameter's definition, which is then its own type.
''' </summary>
Public MustInherit Class EnumDefinition
    Inherits VariableConstantDefinition
End Class
