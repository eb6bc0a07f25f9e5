''' <summary>
''' Describes the project-level problem of Option Strict being off. It serves both as a conversion
''' problem, with error text, severity and action, and as a performance problem, with short and long
''' descriptions. The class only returns fixed text and a fixed severity; it reads no settings
''' itself.
''' </summary>
Public NotInheritable Class VBProjectProblemOptionStrictOff
    Inherits VBProjectProblem
    Implements IConversionProblem, IPerformanceProblem

    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Option Strict Off in project settings."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        ' Medium ranks it below Option Explicit Off, which this code base reports as High.
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Turn Option Strict On in project settings and correct any resulting errors."
    End Function


    ''' <summary>
    ''' Replaces the base class default of False, so this problem also counts as a performance
    ''' problem.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "With Option Strict Off in the project settings, variable types don't have to be declared.  To increase performance, set Option Strict to On in the project settings and declare the type of all variables."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Option Strict Off"
    End Function
End Class
