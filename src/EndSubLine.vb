''' <summary>
''' Models an End Sub line, built empty or from an UndefinedLine, that inherits from
''' EndFunctionOrSubLine and reports SubLine as the type it closes.
''' </summary>
Public NotInheritable Class EndSubLine
    Inherits EndFunctionOrSubLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    ''' <summary>
    ''' Pairs End Sub with SubLine.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SubLine)
        End Get
    End Property
End Class
