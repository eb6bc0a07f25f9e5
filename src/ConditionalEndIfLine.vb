' Recognizes a "#End If" line, which needs "#End" then "If" as its first two tokens, and writes it
' as "#endif". As a closing line, it names ConditionalIfThenLine as the aggregate line it ends.
Option Strict On
Option Explicit On

Public NotInheritable Class ConditionalEndIfLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsConditionalLine() As Boolean
		Return True
	End Function

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If u.LogicalTokenCount < 2 Then Return False
			If u.FirstLogicalToken.IsPoundEndToken AndAlso u.SecondLogicalToken.IsIfToken Then Return True
			Return False

		End Get
	End Property

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return (GetType(ConditionalIfThenLine))
		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		ToTargetLanguage = "#endif"
	End Function

End Class
