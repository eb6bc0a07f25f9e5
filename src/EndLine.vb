''' <summary>
''' Bare End statement, converted to a call to "ProjectData.EndApp();".
''' </summary>
Public NotInheritable Class EndLine
	Inherits NonAggregateLogicalLine
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		' Marks the file as needing compiler services for the ProjectData call.
		File.NeedsCompilerServices = True
	End Sub
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "ProjectData.EndApp();"
	End Function
End Class
