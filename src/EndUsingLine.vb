''' <summary>
''' Closing line built only from an UndefinedLine; ClosesLine returns Nothing, so it names no
''' opening line type.
''' </summary>
Public Class EndUsingLine
    Inherits AggregateClosureLine


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property

End Class
