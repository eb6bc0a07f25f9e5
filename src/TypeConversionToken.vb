''' <summary>
''' Base for built-in type conversion function tokens, exposing the TypeConversionStatement that
''' starts at the token through the Statement property.
''' </summary>
Public MustInherit Class TypeConversionToken
	Inherits BuiltInFunctionToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsTypeConversionToken() As Boolean
		Return True
	End Function

	Private m_Statement As TypeConversionStatement
	Public Property Statement() As TypeConversionStatement
		Get
			' When no statement has been set, a new TypeConversionStatement is matched against
			' this token's logical line, starting at this token's index.
			If m_Statement Is Nothing Then
				Dim tcs As New TypeConversionStatement
				tcs.Match(LogicalLine.Tokens, LogicalLineIndex)
			End If
			Return m_Statement
		End Get
		Set(ByVal Value As TypeConversionStatement)
			m_Statement = Value
		End Set
	End Property

End Class
