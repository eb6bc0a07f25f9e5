' Recognizes a logical line whose first token is "#Const", splits it into a name token and a value
' expression, and writes it as a preprocessor directive. Match is checked on the raw undefined
' line. Parse then fills Name and Expression, and ToTargetLanguage reads both, so a successful
' Parse must come before output is written. The line answers true to both the conditional-line and
' conditional-constant-line queries.
Option Strict On
Option Explicit On

''' <summary>
''' Represents a "#Const NAME = expr" line. It is emitted as a "#define" directive, or "#undef" for
''' a False or 0 value.
''' </summary>
Public NotInheritable Class ConditionalConstantLine
	Inherits NonAggregateLogicalLine


	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsConditionalLine() As Boolean
		Return True
	End Function

	Public Overrides Function IsConditionalConstantLine() As Boolean
		Return True
	End Function

	Private m_Name As ConditionalConstantNameToken

	Public Property Name() As ConditionalConstantNameToken
		Get
			Return m_Name
		End Get
		Set(ByVal Value As ConditionalConstantNameToken)
			m_Name = Value
		End Set
	End Property

	Private m_Expression As ConditionalConstantExpressionTokenCollection

	Public Property Expression() As ConditionalConstantExpressionTokenCollection
		Get
			Return m_Expression
		End Get
		Set(ByVal Value As ConditionalConstantExpressionTokenCollection)
			m_Expression = Value
		End Set
	End Property

	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get

			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsPoundConstToken Then Return True
			Return False

		End Get
	End Property

	Protected Overrides Function Parse() As Boolean

		' Both parts are cleared first, so a failed parse keeps no value from an earlier one.
		Name = Nothing
		Expression = Nothing

		' The keyword and a name are the minimum, so a bare "#Const" is rejected.
		If LogicalTokenCount < 2 Then Return False

		If Not SecondLogicalToken.IsIdentifierReferenceToken Then Return False

		Name = New ConditionalConstantNameToken(SecondLogicalToken)

		' The expression runs from just after the first equals token to the last logical token, so
		' "#Const DEBUG = True" keeps only True.
		Dim FirstEqualsTokenIndex As Integer = Me.IndexOfFirstTokenType(GetType(EqualsToken))
		If FirstEqualsTokenIndex = -1 Then Return False

		Dim LastLogicalToken As Token = Me.LastLogicalToken
		If IsNothing(LastLogicalToken) Then Return False
		Expression = New ConditionalConstantExpressionTokenCollection(Tokens, FirstEqualsTokenIndex + 1, LastLogicalToken.LogicalLineIndex)

		Return True

	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			Return False
		End Get
	End Property


	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Only the name is written. "#Const DEBUG = True" gives "#define DEBUG", and a False or 0
		' value gives "#undef DEBUG".
		ToTargetLanguage = "#define " & Name.ToTargetLanguage
		' The test compares the trimmed target-language text of the expression, case-sensitively,
		' against "false" and "0". Any other value, including a compound expression, gives a
		' define.
		If Expression.ToTargetLanguage.Trim = "false" OrElse Expression.ToTargetLanguage.Trim = "0" Then ToTargetLanguage = "#undef " & Name.ToTargetLanguage
	End Function
End Class
