''' <summary>
''' A date literal delimited by # characters; its type is DateTime.
''' </summary>
Public NotInheritable Class DateToken
	Inherits LiteralToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Public Overrides Function IsDateToken() As Boolean
		Return True
	End Function

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub

	Default Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
		Get
			' Any token that starts and ends with # is taken as a date literal.
			If (Strings.Left(token, 1) = "#") AndAlso (Strings.Right(token, 1) = "#") _
				Then _
			Return True
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' "#x#" is written as DateTime.Parse("x", invariant culture), which is evaluated at run time.
		' The literal is always month/day, whatever the culture of the machine that runs it.
		Dim u As String = """" & Replace(Value, "#", "") & """"
		return "DateTime.Parse(" & u & ", System.Globalization.CultureInfo.get_InvariantCulture())"
	End Function

	Public Overrides Function Definition() As IIdentifierDefinition
		Return ExternalType.InstanceFor(Gettype(DateTime))
	End Function
End Class 
