''' <summary>
''' Reports a Property declared without a type, as a Medium-severity conversion problem and as a
''' performance problem. It takes the same PropertyLine type as the parameterized-property problem,
''' and assigning the line fills File and Project. IsActive is left to the base class.
''' </summary>
Public NotInheritable Class VBLineProblemUntypedProperty
    Inherits VBLineProblem
    Implements IConversionProblem
    Implements IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As PropertyLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Untyped Property statement."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Declare type for property."
    End Function
    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "Property does declare a return type.  This will perform slower than an explicitly declared return type."
    End Function
    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Untyped Property"
    End Function
    ''' <summary>
    ''' Returns True so the inherited flag agrees with this class's IPerformanceProblem
    ''' implementation.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function
End Class
