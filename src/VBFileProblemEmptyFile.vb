''' <summary>
''' Critical-severity problem reported when a source file is empty. It has only a parameterless
''' constructor, so File stays Nothing, and FileName returns an empty string, until the File
''' property is assigned.
''' </summary>
Public NotInheritable Class VBFileProblemEmptyFile
    Inherits VBFileProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "VB File has a length of zero."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Critical
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Make sure the file has been saved in Visual Studio.  Don't attempt a conversion until all files have been saved properly."
    End Function
End Class
