''' <summary>
''' High-severity problem for a conditional If statement that is more than a plain boolean
''' comparison. It accepts any LogicalLine and does not override IsActive, so it keeps whatever the
''' base class returns. Assigning the line also sets File and Project.
''' </summary>
Public NotInheritable Class VBLineProblemComplexConditional
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Complex conditional if statements aren't supported in C#.  Only boolean comparisons are allowed."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite code to not use complex conditional logic."
    End Function
End Class
