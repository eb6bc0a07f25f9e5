''' <summary>
''' Abstract base for lines that end a routine: it answers True to IsEndRoutineLine, and both
''' constructors only forward to AggregateClosureLine.
''' </summary>
Public MustInherit Class EndRoutineLine
    Inherits AggregateClosureLine
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsEndRoutineLine() As Boolean
        Return True
    End Function
End Class
