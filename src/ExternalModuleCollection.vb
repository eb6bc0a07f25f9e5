''' <summary>
''' Collection for external modules; its only constructor forwards to VBConverterObjectCollection.
''' </summary>
Public NotInheritable Class ExternalModuleCollection : Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub
End Class
