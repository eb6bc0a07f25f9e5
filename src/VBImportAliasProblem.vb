''' <summary>
''' Low-severity conversion problem attached to an import statement that declares an alias. The
''' definition-taking constructor hands the ImportDefinition to VBImportProblem, whose setter
''' derives the logical line from that definition, and from the line the file and project.
''' </summary>
Public NotInheritable Class VBImportAliasProblem
    Inherits VBImportProblem
    Implements IConversionProblem

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal definition As ImportDefinition)
        MyBase.New(definition)
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Import aliases aren't supported in C#.  They are handled by the converter but can sometimes be a cause of error."
    End Function
    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Remove import alias and fully qualify all terms which use it."
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

End Class
