''' <summary>
''' Closes a property Set block: ClosesLine pairs it with PropertySetLine, and everything else comes
''' from EndRoutineLine.
''' </summary>
Public NotInheritable Class EndSetLine
    Inherits EndRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(PropertySetLine)
        End Get
    End Property

End Class
