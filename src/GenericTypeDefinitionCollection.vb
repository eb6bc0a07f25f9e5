''' <summary>
''' Collection and item types for generic type definitions. Each has a constructor taking a logical
''' line with start and end indexes, and that constructor delegates to the parameterless one.
''' </summary>
Public Class GenericTypeDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
    End Sub
End Class
Public Class GenericTypeDefinition
    Inherits VBConverterObject

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
    End Sub
End Class
