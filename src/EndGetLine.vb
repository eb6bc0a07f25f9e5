''' <summary>
''' Closing line of a property Get block.
''' </summary>
Public NotInheritable Class EndGetLine
	Inherits EndRoutineLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(PropertyGetLine)
		End Get
	End Property
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Dim pgl As PropertyGetLine = CType(StartingLine, PropertyGetLine)
		' Writes "return returnValue;" before the brace when the getter uses a return variable and
		' its last significant line is neither a return nor an exit.
		If pgl IsNot Nothing AndAlso pgl.GenerateReturnVariable Then
			Dim lgl As LogicalLine = PreviousSigificantLine
			If (Not lgl.IsReturnLine) AndAlso (Not lgl.IsExitAggregateLine) Then Return "return returnValue;" & vbNewLine & "}"
		End If
		Return "}"
	End Function



End Class
