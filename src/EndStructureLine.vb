''' <summary>
''' Models an End Structure line, built empty or from an UndefinedLine, whose only added behaviour
''' is reporting StructureLine as the type it closes.
''' </summary>
Public NotInheritable Class EndStructureLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    ''' <summary>
    ''' Pairs End Structure with StructureLine.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(StructureLine)
        End Get
    End Property

End Class
