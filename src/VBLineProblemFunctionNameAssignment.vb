''' <summary>
''' Reports an assignment to the enclosing function's name used as its return value. It is both a
''' Medium-severity, active conversion problem and a performance problem. The AssignmentLine
''' constructor sets LogicalLine, which derives File and Project. The property-name and Mid$
''' assignment problems accept the same AssignmentLine type, so the class a caller creates decides
''' how the line is reported.
''' </summary>
Public NotInheritable Class VBLineProblemFunctionNameAssignment
    Inherits VBLineProblem
    Implements IPerformanceProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As AssignmentLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Assigning to function name for return value not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Use a return statement with a return value instead of assigning to a function name."
    End Function
    ''' <summary>
    ''' Returns True to agree with the IPerformanceProblem descriptions below.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "Assigning a value to a function name is slower than using a Return statement."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Function Name Assignment"
    End Function
End Class
