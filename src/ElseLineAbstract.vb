''' <summary>
''' Base for Else and ElseIf lines, each of which closes one block and opens the next.
''' </summary>
Public MustInherit Class ElseLineAbstract
	Inherits AggregateLogicalLine

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		' The new line's parent is set to the parent of the undefined line's parent, one nesting
		' level up.
		Dim lgl As AggregateLogicalLine = ul.Parent
		If Not IsNothing(lgl) Then Parent = lgl.Parent
	End Sub

	Public Overrides Function IsElseLineAbstract() As Boolean
		Return True
	End Function

	''' <summary>
	''' Both brace flags are True, so a brace comes before and after each branch line.
	''' </summary>
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			ShouldHaveBraceAfterLine = True
		End Get
	End Property

	Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
		Get
			ShouldHaveBraceBeforeLine = True
		End Get
	End Property
End Class
