''' <summary>
''' Reports an untyped Property Set statement, as a Medium-severity conversion problem and as a
''' performance problem. It takes a PropertySetLine and assigns it through LogicalLine, which also
''' fills File and Project; without a line, LineNbr is 0 and LineText is empty. IsActive is not
''' overridden.
''' </summary>
Public NotInheritable Class VBLineProblemUntypedPropertySet
    Inherits VBLineProblem
    Implements IConversionProblem
    Implements IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As PropertySetLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Untyped Property Set statement."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Declare type for property set."
    End Function
    ''' <summary>
    ''' Returns True to agree with the IPerformanceProblem descriptions below.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function
    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "Property set does declare a return type.  This will perform slower than an explicitly declared return type."
    End Function
    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Untyped Property Set"
    End Function
End Class
