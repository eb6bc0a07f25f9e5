''' <summary>
''' Describes the project-level problem of Option Explicit being off. It presents the same fact in
''' two ways: as a conversion problem, with error text, severity and suggested action, and as a
''' performance problem, with short and long descriptions. The class does not examine project
''' settings itself; it only supplies fixed text and a severity.
''' </summary>
Public NotInheritable Class VBProjectProblemOptionExplicitOff
    Inherits VBProjectProblem
    Implements IConversionProblem, IPerformanceProblem

    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Option Explicit Off in project settings."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        ' High is the strongest severity among the project setting problems shown, above Option
        ' Strict Off at Medium.
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Turn Option Explicit On in project settings and declare all variables.  Don't attempt a conversion until all variables are explicitly declared."
    End Function


    ''' <summary>
    ''' Overrides the base default of False and also satisfies IPerformanceProblem, so one instance
    ''' answers as both kinds of problem.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "With Option Explicit Off in the project settings, variables don't have to be declared.  Set Option Explicit to On and declare the names and types of all variables to improve performance."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Option Explicit Off"
    End Function
End Class
