''' <summary>
''' Reports an assignment to a property's own name used as its return value. It is a Low-severity,
''' active conversion problem and also a performance problem. It mirrors the function-name version,
''' except that the function case is rated Medium. The AssignmentLine constructor sets LogicalLine,
''' which fills File and Project in turn.
''' </summary>
Public NotInheritable Class VBLineProblemPropertyNameAssignment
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
        Return "Assigning to property name for return value not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Use a return statement with a return value instead of assigning to a property name."
    End Function
    ''' <summary>
    ''' Returns True to agree with the IPerformanceProblem descriptions below.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function
    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "Assigning a value to a property name is slower than using a Return statement."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Property Name Assignment"
    End Function
End Class
