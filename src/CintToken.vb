' Token for the CInt built-in: it reports itself as a CInt token with keyword CInt and always
' translates to System.Convert.ToInt32.
Option Strict On
Option Explicit On

Public NotInheritable Class CintToken
	Inherits BuiltInFunctionToken


	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsCIntToken() As Boolean
		IsCIntToken = True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "CInt"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		ToTargetLanguage = "System.Convert.ToInt32"
	End Function


End Class
