''' <summary>
''' Describes a file that turns Option Strict off, reported as a conversion problem of Medium
''' severity and also as a performance problem. As with the other whole-file problems, the
''' parameterless constructor leaves File unset until it is assigned, and assigning it also fills
''' the inherited Project.
''' </summary>
Public NotInheritable Class VBFileProblemOptionStrictOff

    Inherits VBFileProblem
    Implements IConversionProblem
    Implements IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "File specifies Option Strict Off.  Strict type checking is required in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Turn Option Strict On and make necessary changes for program to compile in VB.Net."
    End Function

    ''' <summary>
    ''' Returns True so the inherited flag matches this class's IPerformanceProblem implementation.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        Return True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        Return "With Option Strict Off, variable types don't have to be declared.  To increase performance, explicitly declare the type of all variables."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        Return "Option Strict Off"
    End Function
End Class
