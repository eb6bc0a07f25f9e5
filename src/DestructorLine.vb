Imports System.Text

''' <summary>
''' Sub line that writes a destructor header "~ClassName(args)" followed by an opening brace, placed
''' after any static variable declarations.
''' </summary>
Public NotInheritable Class DestructorLine
	Inherits SubLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsDestructorLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' Always False, so matching an undefined line never produces this line type.
	''' </summary>
	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Dim s As New StringBuilder
		s.Append(StaticVariablesToTargetLanguage)

		Dim args As String = ""
		If Not IsNothing(Arguments) Then args = Arguments.ToTargetLanguage

		Dim cl As ClassLine = ContainingClassLine
		If Not IsNothing(cl) Then
			s.Append("~" & cl.Name.ToTargetLanguage & "(" & args & ")" & vbNewLine & "{")
			Return s.ToString
		End If

		' Outside a class the output is empty, even when static variables were collected.
		Return ""

	End Function

End Class
