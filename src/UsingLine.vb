' An aggregate logical line built from an unclassified UndefinedLine.
Option Explicit On 

Public Class UsingLine : Inherits AggregateLogicalLine

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
