''' <summary>
''' Low-severity, active problem for a Property declared with parameters. It takes a PropertyLine,
''' the same type the untyped-property problem takes, so the two differ only in which class the
''' caller creates. Assigning the line also sets File and Project.
''' </summary>
Public NotInheritable Class VBLineProblemParameterizedProperty
    Inherits VBLineProblem
    Implements IConversionProblem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As PropertyLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "Parameterized properties aren't supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Low
    End Function
    Public Overrides Function IsActive() As Boolean
        Return True
    End Function
    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite parameterized property as a function."
    End Function
End Class
