''' <summary>
''' Name token of a type declaration. It answers term resolution and default property questions from
''' the TypeLine that owns it.
''' </summary>
Public Class TypeToken
	Inherits AggregateNameToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub

	Public Overrides Function IsTypeToken() As Boolean
		Return True
	End Function

	Public Overrides Function IsTypeDefinition() As Boolean
		Return True
	End Function

	Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
		Get
			' this prevents a crash when two Classes try to inherit from each other
			If Not LogicalLine().IsTypeLine Then Return False
			' Terms resolve only against identifiers declared on the owning type line; if the
			' owning line is not a type line, nothing resolves.
			Dim l As TypeLine = CType(LogicalLine(), TypeLine)
			Return (l.Identifiers.ResolveTerm(term))
		End Get
	End Property

	Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
		Dim tl As TypeLine
		Try
			' If the owning line is not a TypeLine, the cast throws and the result is Nothing;
			' IsTypeWithDefaultProperty handles the same case by returning False.
			tl = CType(LogicalLine(), TypeLine)
			If tl.DefaultProperty Is Nothing Then Return Nothing
			' Returns the default property's type, not the property itself.
			Return tl.DefaultProperty.Type
		Catch e As Exception
			Return Nothing
		End Try
	End Function

	Public Overrides Function IsTypeWithDefaultProperty() As Boolean
		Dim tl As TypeLine
		Try
			tl = CType(LogicalLine(), TypeLine)
			If tl.DefaultProperty Is Nothing Then Return False
			Return True
		Catch e As Exception
			Return False
		End Try
	End Function
End Class
