''' <summary>
''' Shared base for End Function and End Sub lines.
''' </summary>
Public MustInherit Class EndFunctionOrSubLine
	Inherits EndRoutineLine

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndFunctionOrSubLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			If IsNothing(StartingLine) Then Return True
			' A routine marked external produces no closing output. With no starting line, the
			' closing line is still converted.
			If CType(StartingLine, RoutineLineAbstract).IsExternalRoutine Then Return False

			Return True

		End Get
	End Property


End Class
