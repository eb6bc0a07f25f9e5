''' <summary>
''' Medium-severity conversion problem for a term that uses MyClass, which has no C# counterpart.
''' Built from a term, it gets its token and logical line through the Term property chain in
''' VBTermProblem and VBTokenProblem.
''' </summary>
Public NotInheritable Class VBTermProblemMyClass
    Inherits VBTermProblem
    Implements IConversionProblem

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal term As Term)
        Me.New()
        ' Assigning through the property rather than the field is what fills Token and LogicalLine
        ' from the term.
        Me.Term = term
    End Sub

    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "MyClass not supported in C#"
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.Medium
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Change logic to not use MyClass."
    End Function
End Class
