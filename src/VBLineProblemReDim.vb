''' <summary>
''' Medium-severity, active problem for a ReDim statement. The ReDimLine constructor assigns the
''' line through the LogicalLine setter, which derives File and Project. An instance built with the
''' parameterless constructor reports line number 0 and empty text until a line is set.
''' </summary>
Public NotInheritable Class VBLineProblemReDim
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As ReDimLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "ReDim statement not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function
    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Resize array using New, or use .Net collection classes, such as ArrayList."
    End Function
End Class
