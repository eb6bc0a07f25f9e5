''' <summary>
''' Matches the form TypeOf expr Is Type and emits it as a type test in the target language.
''' </summary>
Public NotInheritable Class TypeOfStatement
	Inherits BuiltInStatement

	Private m_TypeToken As Token
	Public Property TypeToken() As Token
		Get
			Return m_TypeToken
		End Get
		Set(ByVal Value As Token)
			m_TypeToken = Value
		End Set
	End Property

	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Dim t As Token
		t = tc.Token(startPos)
		If (Not t.IsTypeOfToken) Then Return False
		' At least three tokens are needed from startPos; for example, with startPos 0 the
		' collection must hold TypeOf, an expression token and Is.
		If (tc.ContentsCount < startPos + 3) Then Return False
		Expression = New StatementTokenCollection
		Dim i As Integer
		For i = startPos + 1 To tc.ContentsCount - 1
			t = tc.Token(i)
			' Tokens before the first Is form the expression, and the single token after Is is the
			' type, with EndingPos pointing at it; if no Is is found, there is no match.
			If (t.IsIsToken) Then
				TypeToken = tc.Token(i + 1)
				EndingPos = i + 1
				Return True
			End If
			Expression.Add(t)
		Next
		Return False
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' C# uses the TargetIs operator text; any other target uses instanceof.
		If (TargetLanguage = ModMain.TargetLanguageType.CSharp) Then
			Return Expression.ToTargetLanguage & " " & TargetIs & " " & TypeToken.ToTargetLanguage
		Else
			Return Expression.ToTargetLanguage & " instanceof " & TypeToken.ToTargetLanguage
		End If
	End Function
End Class
