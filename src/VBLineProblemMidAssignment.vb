''' <summary>
''' Low-severity, active problem for an assignment to Mid$. It takes the same AssignmentLine type as
''' the name-assignment problems; the constructor assigns it through LogicalLine, which also sets
''' File and Project.
''' </summary>
Public NotInheritable Class VBLineProblemMidAssignment
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As AssignmentLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Mid$ assignment not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite code to not use Mid$ assignment."
    End Function
End Class
