''' <summary>
''' Low-severity, active problem for an Event declaration, one of the event-related problems that
''' share the same suggested action. The EventLine constructor assigns the line through LogicalLine,
''' so the file and project are set from it in the same step.
''' </summary>
Public NotInheritable Class VBLineProblemEventDeclaration
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As EventLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Event declaration found."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function
    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Event handling is fundamentally different in C# than in VB.Net.  Remove event handling logic or manually change after conversion."
    End Function
End Class
