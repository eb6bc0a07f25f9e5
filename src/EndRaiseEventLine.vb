''' <summary>
''' Logical line type with one constructor taking an UndefinedLine, and no other members.
''' </summary>
Public Class EndRaiseEventLine
    Inherits LogicalLine
    Public Sub New(ByVal ul As UndefinedLine)
    End Sub

End Class
