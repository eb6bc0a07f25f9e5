' Recognizes a logical line made only of the Stop keyword and translates it to a Debugger.Break()
' call.
Option Strict On

Public NotInheritable Class StopLine
	Inherits NonAggregateLogicalLine

	Public Sub New()
		MyBase.new()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.new(ul)
	End Sub

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' An empty line is rejected before FirstLogicalToken is read. A Stop followed by any
			' other token does not match.
			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsStopToken AndAlso u.LogicalTokenCount = 1 Then Return True
			Return False
		End Get
	End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "Debugger.Break();"
    End Function
End Class
