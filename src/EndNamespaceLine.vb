''' <summary>
''' Closing line for End Namespace. A namespace that is both qualified and nested gets one brace per
''' name term, and every other case, including any failure, uses the base text.
''' </summary>
Public NotInheritable Class EndNamespaceLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			ClosesLine = GetType(NamespaceLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Try

			Dim snsl As NamespaceLine = StartingLine
			If snsl Is Nothing Then Return MyBase.ToTargetLanguage
			' A namespace name with three terms produces three "}" lines, separated by line
			' breaks.
			If snsl.IsQualifiedNamespace AndAlso snsl.IsNestedNamespace Then
				Dim s As String = ""
				For i As Integer = 0 To snsl.Name.Terms.Contents.Count - 1
					If i > 0 Then s &= vbNewLine

					s &= "}"
				Next
				Return s
			End If

			Return MyBase.ToTargetLanguage

		Catch ex As Exception
			HandleException(ex)

			Return MyBase.ToTargetLanguage

		End Try

	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			' J# output leaves this line out entirely.
			If TargetLanguage = TargetLanguageType.JSharp Then Return False

			Return True
		End Get
	End Property

End Class
