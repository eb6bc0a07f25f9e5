''' <summary>
''' Low-severity, active problem for a Case clause that is too complex for a simple case statement.
''' The CaseLine constructor runs the parameterless one first, then assigns the line so that File
''' and Project are derived from it.
''' </summary>
Public NotInheritable Class VBLineProblemComplexCase
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As CaseLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Complex case statements aren't supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite code to use simple case statements or if statements."
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function
End Class
