''' <summary>
''' Variable type token for Short. It reports "Short" as its keyword and answers True to
''' IsShortVariableTypeToken. It always emits "short", ignoring the qualifier argument.
''' </summary>
Public NotInheritable Class ShortVariableTypeToken
	Inherits VBVariableTypeToken

#Region " Keyword "
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Short"
		End Get
	End Property
#End Region

#Region " IsShortVariableTypeToken() "
	Public Overrides Function IsShortVariableTypeToken() As Boolean
		Return True
	End Function
#End Region

#Region " ToTargetLanguage() "

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "short"
	End Function
#End Region

End Class
