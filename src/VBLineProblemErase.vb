''' <summary>
''' Medium-severity, active problem for an Erase statement. Only an EraseLine can be passed to the
''' typed constructor, which assigns it through the LogicalLine setter; that setter also derives
''' File and Project. The parameterless constructor leaves LineText empty until a line is assigned.
''' </summary>
Public NotInheritable Class VBLineProblemErase
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As EraseLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Erase statement are not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function
    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Clear array entries in code without using Erase statement or use .Net collection classes, such as ArrayList."
    End Function
End Class
