''' <summary>
''' Compiler error used when no more specific subclass applies. It reports the fixed error number
''' "XXXXXX" and leaves everything else to the base class.
''' </summary>
Public NotInheritable Class DefaultCompilerError
	Inherits CompilerError

	Public Sub New()
		MyBase.new
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.new(ce, project)
	End Sub

	Public Overrides Function IsDefaultCompilerError() As Boolean
		Return True
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "XXXXXX"
	End Function
End Class
