''' <summary>
''' Closing line for End Enum, matched when the first two logical tokens are End and Enum.
''' </summary>
Public NotInheritable Class EndEnumLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			ClosesLine = GetType(EnumLine)
		End Get
	End Property

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 2 Then Return False
			If u.FirstLogicalToken.IsEndToken AndAlso _
			   u.SecondLogicalToken.IsEnumToken Then _
			Return True
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		' Resets the shared EnumMemberLine.Value to -1 before writing the closing text, so values
		' from this enum's members do not carry into the next enum.
		EnumMemberLine.Value = -1
		Return MyBase.ToTargetLanguage(qualifier)

	End Function

End Class
