''' <summary>
''' Reports a Function declared without a return type, as a Medium-severity conversion problem and
''' as a performance problem. It takes a FunctionLine and assigns it through LogicalLine, which also
''' sets File and Project. IsActive is not overridden, so it keeps the inherited behaviour, unlike
''' the assignment and statement problems that return True.
''' </summary>
Public NotInheritable Class VBLineProblemUntypedFunction
    Inherits VBLineProblem
    Implements IConversionProblem
    Implements IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As FunctionLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Untyped function found.  All functions should declare a return type."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Declare a return type for the function."
    End Function
    ''' <summary>
    ''' Returns True to agree with the IPerformanceProblem descriptions below.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function
    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "Function does declare a return type.  This will perform slower than an explicitly declared return type."
    End Function
    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Untyped Function"
    End Function
End Class
