''' <summary>
''' Handles "Cannot convert type" only when the reported column starts a "new ..." expression
''' assigned with "=". In that case the right side becomes null followed by a warning comment
''' quoting the original line, and a cannot-convert-line warning event is raised. Every other shape
''' goes to the base class.
''' </summary>
Public Class CompilerErrorVJS1308
    Inherits CompilerError
    '   J# Error Cannot convert type 'System.Drawing.Bitmap' to 'System.Drawing.Image' 
    '               ErrTypeText[0]      ErrTypeText[1]  
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim pastCol As String = LineAfterColumn()
        Dim beforeCol As String = LineBeforeColumn()
        If pastCol.Trim Like "new *" AndAlso beforeCol.Trim Like "* =" Then

            Dim s As String = beforeCol & " null; // LorneRex Warning: " & "// THIS LINE MUST BE REPLACED BY A CORRECTED VERSION OF: " & Me.LineText().Trim()

            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningCannotConvertLine, Nothing, Nothing, "")
            Fixed = True
            Return s

        End If
        Return MyBase.FixLine()
    End Function

    Private Function [Type]() As String
        Return ErrorTextWord(7)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "VJS1308"
    End Function

End Class
