''' <summary>
''' A plain holder for one configuration's name, output path and defined constants.
''' </summary>
Public NotInheritable Class ProjectConfig
    Inherits VBConverterObject

    Public Property Name() As String
    Public Property OutputPath() As String
    Public Property DefineConstants() As Hashtable
End Class
