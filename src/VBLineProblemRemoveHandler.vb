''' <summary>
''' Low-severity, active problem for a RemoveHandler statement. Unlike the AddHandler problem, whose
''' IsActive returns False, this one returns True. The RemoveHandlerLine constructor assigns the
''' line through LogicalLine, which fills File and Project as well.
''' </summary>
Public NotInheritable Class VBLineProblemRemoveHandler
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As RemoveHandlerLine)
        Me.New()
        Me.LogicalLine = line
    End Sub

    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "RemoveHandler statement encountered."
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
