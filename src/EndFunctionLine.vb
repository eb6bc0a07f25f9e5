''' <summary>
''' Closing line of a Function, written as a closing brace.
''' </summary>
Public NotInheritable Class EndFunctionLine
	Inherits EndFunctionOrSubLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(FunctionLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		If IsNothing(StartingLine) Then Return "}"

		Dim fnl As FunctionLine = CType(StartingLine, FunctionLine)
		' This applies when the function keeps its result in a returnValue variable and the last
		' significant line is neither a return nor Exit Function. In that case "return
		' returnValue;" is written before the brace so the value is still returned.
		If fnl.GenerateReturnVariable Then
			Dim lgl As LogicalLine = PreviousSigificantLine
			If (Not lgl.IsReturnLine) AndAlso (Not lgl.IsExitFunctionLine) Then Return "return returnValue;" & vbNewLine & "}"
		End If
		Return "}"
	End Function

End Class
