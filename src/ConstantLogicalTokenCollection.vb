''' <summary>
''' Holds the condition tokens of a "#If" or "#ElseIf" line and renders them as a preprocessor
''' condition. DEBUG and TRACE are written in upper case, And becomes &amp;&amp;, and Or becomes ||.
''' An "= True" is dropped, while "= False" puts "!" before the preceding part, and other tokens use
''' their own output. Parts are joined by spaces and then "! " is closed up, so "DEBUG = False Or
''' TRACE" gives "!DEBUG || TRACE". An equals followed by anything else returns only the part just
''' before it. IsComplexConditional is true once any token is not a name, And, Or or Not.
''' </summary>
Public NotInheritable Class ConstantLogicalTokenCollection
	Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim Parts As New ArrayList
		Dim Index As Integer
		Dim Result As String
		Dim CurrentToken As Token
		Dim Part As String

		For Index = 0 To ContentsCount - 1
			CurrentToken = CType(Contents(Index), Token)
			If CurrentToken.Value.ToUpper = "DEBUG" Then
				Parts.Add("DEBUG")
			ElseIf CurrentToken.Value.ToUpper = "TRACE" Then
				Parts.Add("TRACE")
			ElseIf CurrentToken.IsAndToken Then
				Parts.Add("&&")
			ElseIf CurrentToken.IsOrToken Then
				Parts.Add("||")
			ElseIf Index < ContentsCount - 1 AndAlso CurrentToken.IsEqualsToken Then
				If CurrentToken.NextLogicalToken.IsTrueToken Then
					Index += 1
				ElseIf CurrentToken.NextLogicalToken.IsFalseToken Then
					Index += 1
					Parts.Insert(Parts.Count - 1, "!")
				Else
					Return CStr(Parts(Parts.Count - 1))
				End If
			Else
				Parts.Add(CurrentToken.ToTargetLanguage)
			End If
		Next

		Result = ""
		For Each Part In Parts
			If Result = "" Then
				Result = Part
			Else
				Result = Result & " " & Part
			End If
		Next

		Result = Replace(Result, "! ", "!")
		Return Result

	End Function

	Public Function IsComplexConditional() As Boolean
		Dim CurrentToken As Token
		For Each CurrentToken In Contents
			If Not CurrentToken.IsOrToken AndAlso Not CurrentToken.IsIdentifierReferenceToken AndAlso Not CurrentToken.IsAndToken AndAlso Not CurrentToken.IsNotToken Then Return True
		Next
		Return False
	End Function

End Class
