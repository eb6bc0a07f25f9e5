''' <summary>
''' Low-severity, active problem for an Exit Function statement. Constructing it from an
''' ExitFunctionLine assigns that line through the LogicalLine setter, which also fills File and
''' Project. The parameterless constructor leaves them Nothing, so FileName returns an empty string.
''' </summary>
Public NotInheritable Class VBLineProblemExitFunction
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As ExitFunctionLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Exit function statement not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Use a return statement with a return value instead of Exit Function."
    End Function
End Class
