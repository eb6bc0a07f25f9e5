''' <summary>
''' Names a constant in a declaration and carries optional type-name and expression slots. When
''' built from an existing token, a constant declared outside any routine whose name matches its
''' enclosing type is renamed, and a member-name conflict problem is added to its line. The other
''' constructors skip this check.
''' </summary>
Public NotInheritable Class ConstantNameToken
	Inherits VariableConstantNameToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		If SameNameAsEnclosingType() AndAlso IsNothing(Me.LogicalLine.ContainingRoutineLine) Then
			RenameToken()
			Me.LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(Me.LogicalLine))
		End If
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub

	Private m_TypeName As TypeNameToken

	Public Property TypeName() As TypeNameToken
		Get
			Return m_TypeName
		End Get
		Set(ByVal Value As TypeNameToken)
			m_TypeName = Value
		End Set
	End Property

	Private m_Expression As ConstantExpressionTokenCollection

	Public Property Expression() As ConstantExpressionTokenCollection
		Get
			Return m_Expression
		End Get
		Set(ByVal Value As ConstantExpressionTokenCollection)
			m_Expression = Value
		End Set
	End Property

	Public Overrides Function IsConstantNameToken() As Boolean
		Return True
	End Function

End Class
