''' <summary>
''' Branch line for a plain Else, matched when Else is the first logical token and written as
''' "else". The braces around it come from the base class.
''' </summary>
Public NotInheritable Class ElseLine
	Inherits ElseLineAbstract

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsElseLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsElseToken Then Return True
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Return "else"

	End Function

End Class
