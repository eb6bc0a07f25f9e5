''' <summary>
''' Closes a Try block: ClosesLine pairs it with TryLine and adds nothing else to
''' AggregateClosureLine.
''' </summary>
Public NotInheritable Class EndTryLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(TryLine)
        End Get
    End Property


End Class
