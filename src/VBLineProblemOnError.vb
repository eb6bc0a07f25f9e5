''' <summary>
''' Groups the problems raised for On Error statements: an abstract base plus four sealed variants
''' for Resume Next, Goto 0, Goto -1 and Goto label. Each variant forwards its typed line straight
''' to the VBLineProblem constructor, which runs the parameterless one and then sets LogicalLine,
''' filling File and Project. All four report High severity with the same Try-Catch suggestion. None
''' of them overrides IsActive, so they keep the inherited behaviour.
''' </summary>
Public MustInherit Class VBLineProblemOnError
    Inherits VBLineProblem
    Protected Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' The parameter is typed as OnErrorLine, so only On Error statements can reach the line-taking
    ''' base constructor; the variants narrow this further to their own line types.
    ''' </summary>
    Protected Sub New(ByVal line As OnErrorLine)
        MyBase.New(line)
    End Sub
End Class

' On Error Resume Next
Public NotInheritable Class VBLineProblemOnErrorResumeNext
    Inherits VBLineProblemOnError
    Implements IConversionProblem
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' Passing Nothing here fails inside the LogicalLine setter, which reads the line's File.
    ''' </summary>
    Public Sub New(ByVal line As OnErrorResumeNextLine)
        MyBase.new(line)
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "On Error Resume Next statement not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite error handling logic using Try-Catch statements."
    End Function
End Class

'On Error Goto 0
Public NotInheritable Class VBLineProblemOnErrorGotoZero
    Inherits VBLineProblemOnError
    Implements IConversionProblem
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal line As OnErrorGotoZeroLine)
        MyBase.new(line)
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "On Error Goto 0 not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite error handling logic using Try-Catch statements."
    End Function
End Class

'On Error Goto -1
Public NotInheritable Class VBLineProblemOnErrorGotoMinusOne
    Inherits VBLineProblemOnError
    Implements IConversionProblem
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' It takes an OnErrorGotoMinusOneLine, so the line type alone separates this variant from Goto
    ''' 0 and Goto label.
    ''' </summary>
    Public Sub New(ByVal line As OnErrorGotoMinusOneLine)
        MyBase.new(line)
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "On Error Goto -1 not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite error handling logic using Try-Catch statements."
    End Function
End Class

''' <summary>
''' Covers On Error Goto with a label target, the fourth variant; like the others, it is rated High.
''' </summary>
Public NotInheritable Class VBLineProblemOnErrorGotoLabel
    Inherits VBLineProblemOnError
    Implements IConversionProblem
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal line As OnErrorGotoLabelLine)
        MyBase.new(line)
    End Sub
    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        Return "On Error Goto label not supported in C#."
    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        Return ModMain.Severity.High
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Rewrite error handling logic using Try-Catch statements."
    End Function
End Class
