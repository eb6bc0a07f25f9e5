''' <summary>
''' Describes a file that turns Option Explicit off. It is reported both as a conversion problem of
''' High severity and as a performance problem with short and long descriptions. Only the
''' parameterless constructor exists, so the File property must be assigned separately before
''' FileName is filled.
''' </summary>
Public NotInheritable Class VBFileProblemOptionExplicitOff

    Inherits VBFileProblem
    Implements IConversionProblem
    Implements IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "File specifies Option Explicit Off."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Turn Option Explicit On and declare all variables.  Don't attempt a conversion until all variables are explicitly declared."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Option Explicit Off"
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "With Option Explicit Off, variables don't have to be declared.  To increase performance, explicitly declare the names and types of all variables."
    End Function

    ''' <summary>
    ''' Returns True so the inherited flag agrees with this class's IPerformanceProblem
    ''' implementation.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function
End Class
