''' <summary>
''' Logical line for End AddHandler. Its constructor ignores the undefined line it is given.
''' </summary>
Public Class EndAddHandlerLine
	Inherits LogicalLine

	Public Sub New(ByVal ul As UndefinedLine)
	End Sub

End Class
