''' <summary>
''' Aggregate closure line whose ClosesLine returns Nothing, so it names no opening line type.
''' </summary>
Public Class EndOperatorLine
    Inherits AggregateClosureLine
    Public Sub New(ByVal u As UndefinedLine)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property

End Class
