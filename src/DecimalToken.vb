''' <summary>
''' Represents a decimal literal that ends in the D type character. It recognises such text and
''' writes it as the number followed by the target language's decimal suffix. Its type is
''' System.Decimal.
''' </summary>
Public NotInheritable Class DecimalToken
	Inherits IntegerTypeToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub

	Public Overrides Function IsDecimalToken() As Boolean
		Return True
	End Function

	''' <summary>
	''' Needs at least two characters, a last character of D or d, and a rest that IsNumeric
	''' accepts, and rejects anything starting with &amp;H. For example "12.5D" matches, while "D"
	''' and "&amp;H1D" do not.
	''' </summary>
	Default Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
		Get
			Dim rtn As Boolean 
			If token.Length < 2 Then 
				rtn = false
			elseif Strings.Right(token, 1).ToUpper = "D" AndAlso _
			IsNumeric(Strings.Left(token, token.Length - 1)) AndAlso _
			Not token.ToUpper Like "&H*" Then
				rtn = True
			else
				rtn = false
			End If
			return rtn
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		' Drops the final type character and appends the target suffix, so "12.5D" becomes "12.5"
		' followed by ModJSharp.TargetDecimalModifier.
		Return Strings.Left(Value, Value.Length - 1) & ModJSharp.TargetDecimalModifier

	End Function

	Public Overrides Function Definition() As IIdentifierDefinition
		Return ExternalType.InstanceFor(GetType(Decimal))
	End Function

End Class
