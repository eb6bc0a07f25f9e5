''' <summary>
''' Repairs a J# line where a cast is passed to an out, ref or fixed parameter by moving the cast
''' into a new temporary variable declared on the line before. FixLine splits the line at the
''' reported column, isolates the cast argument, strips parentheses that only wrapped it, and
''' splices the temporary's name into its place. The declaration is linked into the target-line list
''' ahead of the current line, and the list is then repacked. When the CreateTempVarForRef setting
''' is off, or no text precedes the argument, the base class handles the line instead.
''' </summary>
Public Class CompilerErrorVJS1252

    Inherits CompilerError
    ' J# Error An out, ref, or fixed parameter cannot be passed an argument that begins with a cast. If you want to intentionally perform a cast, use a temporary variable instead. 
    '          A_17->MyBase.C1(ErrTypeText[0], (ErrTypeText[0]) A_17->ErrTypeText[0]); 
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim cast As String
        Dim linePastCol As String = Me.LineAfterColumn
        Dim LineBeforeCol As String = Me.LineBeforeColumn
        If ApplicationSettings.CreateTempVarForRef Then
            Dim castLength As Integer
            Dim tempVarName As String = Me.TargetLine.MakeTempVarName("temp_" & Me.Parameter)
            ' A rest like "(...);" means the argument sits inside an extra opening parenthesis,
            ' which is moved to the prefix so the cast starts the remaining text.
            If linePastCol Like "(*);" Then
                LineBeforeCol &= "("
                linePastCol = Mid(linePastCol, 2)
            End If
            castLength = ModMain.ArgLength(linePastCol)
            cast = Left(linePastCol, castLength)
            Dim newLine As String = LineBeforeCol
            ' When the cast is followed by ")" and the prefix ends in ", (", ",(" or "((", that
            ' pair enclosed only the cast and is removed. For example, prefix "f(a, (" and rest
            ' "(int) b));" with a 7-character cast lose the ")" at position 8 and the final "(",
            ' giving "f(a, " and "(int) b);".
            If Mid(linePastCol, castLength + 1) Like ")*" Then
                If LineBeforeCol Like "*, (" OrElse LineBeforeCol Like "*,(" Then
                ElseIf LineBeforeCol Like "*((" Then
                Else
                    GoTo Pastcheck
                End If
                linePastCol = Left(linePastCol, castLength) & Mid(linePastCol, castLength + 2)
                LineBeforeCol = Left(LineBeforeCol, LineBeforeCol.Length - 1)
            End If
Pastcheck:
            ' A second pass removes one more enclosing pair in the same way, so a doubly
            ' parenthesized cast collapses too.
            If linePastCol.Length > cast.Length AndAlso Mid(linePastCol, cast.Length + 1, 1) = ")" Then
                If LineBeforeCol.Length > 1 Then
                    If Right(LineBeforeCol, 2) = "((" OrElse Right(LineBeforeCol, 2) = ",(" Then
                        If Mid(linePastCol, cast.Length + 1, 2) = ")," OrElse Right(LineBeforeCol, 2) = ",(" Then
                        ElseIf Right(LineBeforeCol, 3) = ", (" Then
                        Else
                            GoTo BeforeCheck
                        End If
                        linePastCol = cast & Right(linePastCol, linePastCol.Length - castLength - 1)
                        LineBeforeCol = Left(LineBeforeCol, LineBeforeCol.Length - 1)
                    End If
                End If
            End If
BeforeCheck:
            If LineBeforeCol.Trim.Length = 0 Then
                'can't find enclosing ()'s to liberalize expression so don't
                Return MyBase.FixLine()
            End If
            newLine = LineBeforeCol & tempVarName & Right(linePastCol, linePastCol.Length - castLength)


            Dim retTargetLine As New TargetLine(Me.Parameter & " " & tempVarName & " = " & cast & ";", Me.TargetLine.LogicalLine)
            ' Insertion is skipped when the previous line is already the identical declaration, so
            ' a repeated fix does not declare the temporary twice.
            If Me.TargetLine.PreviousTargetLine.Text <> retTargetLine.Text Then
                retTargetLine.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
                retTargetLine.NextTargetLine = Me.TargetLine
                Me.TargetLine.PreviousTargetLine.NextTargetLine = retTargetLine
                Me.TargetLine.PreviousTargetLine = retTargetLine
                Me.VBFile.TargetLines.PackLines()

            End If
            Fixed = True
            Return newLine
        Else
            Fixed = False
            Return MyBase.FixLine

        End If
    End Function

    ''' <summary>
    ''' Word 4 of the error text, used both as the temporary's declared type and in its name.
    ''' </summary>
    Private Function Parameter() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1252"
    End Function

End Class
