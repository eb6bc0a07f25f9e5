''' <summary>
''' Medium-severity, active problem for an Exit Property statement; it is rated Medium where Exit
''' Function is rated Low. The ExitPropertyLine constructor sets LogicalLine, which derives File and
''' Project. Without a line, LineNbr reports 0 and LineText an empty string.
''' </summary>
Public NotInheritable Class VBLineProblemExitProperty
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As ExitPropertyLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Exit Property statement not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Use a return statement with a return value instead of Exit Property."
    End Function

End Class
