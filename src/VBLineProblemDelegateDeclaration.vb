''' <summary>
''' Low-severity, active problem for a Delegate declaration; its suggested action text is the same
''' as that of the other event-related problems. The DelegateLine constructor assigns the line
''' through the LogicalLine setter, so File and Project are filled from it. With the parameterless
''' constructor, LineNbr stays 0 until a line is set.
''' </summary>
Public NotInheritable Class VBLineProblemDelegateDeclaration
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As DelegateLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Delegate definition found."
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
