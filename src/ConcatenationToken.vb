''' <summary>
''' Represents the VB "&amp;" concatenation operator as an operator token. It answers true to both
''' the concatenation and string-operator queries, and it is written as "+" in the target language,
''' where that operator joins strings.
''' </summary>
Public NotInheritable Class ConcatenationToken
	Inherits OperatorToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
	End Sub

	Public Overrides Function IsConcatenationToken() As Boolean
 Return True			
	End Function

	Public Overrides Function IsStringOperator() As Boolean
 Return True			
	End Function


	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "&"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
 Return "+"			
	End Function

End Class
