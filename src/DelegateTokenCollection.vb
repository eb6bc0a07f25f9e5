''' <summary>
''' Token range holding a delegate expression, converted with an optional qualifier in front.
''' </summary>
Public NotInheritable Class DelegateTokenCollection
	Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		Dim result As String = ""
		' For "AddressOf Handler" only the token after AddressOf is written, giving "Handler", and
		' a qualifier q turns that into "q.Handler". A lone AddressOf, or any other range, falls
		' back to the base conversion.
		If FirstToken.IsAddressOfToken Then
			Dim tk As Token = SecondToken
			If tk Is Nothing Then
				result = MyBase.ToTargetLanguage
			Else
				result = tk.ToTargetLanguage
			End If
		Else
			result = MyBase.ToTargetLanguage
		End If
		If qualifier <> "" Then
			result = qualifier & "." & result
		End If
		Return result
	End Function
End Class
