''' <summary>
''' Closes a While block: ClosesLine pairs it with WhileLine, and the rest comes from
''' AggregateClosureLine.
''' </summary>
Public NotInheritable Class EndWhileLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(WhileLine)
        End Get
    End Property


End Class
