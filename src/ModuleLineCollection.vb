''' <summary>
''' List type for module lines; adds only a parameterless constructor.
''' </summary>
Public NotInheritable Class ModuleLineCollection
    Inherits LogicalLineCollection
    Public Sub New()
        MyBase.new()
    End Sub

End Class
