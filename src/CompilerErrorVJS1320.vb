''' <summary>
''' Repairs "Cannot apply '!' operator" errors on non-boolean operands. When "!" applies to a single
''' word, it becomes the bitwise "~", and the operand is converted to int first unless it already is
''' int. "!x is T" is regrouped as "! (x is T)". Any other case keeps the operator and wraps the
''' following boolean expression in System.Convert.ToBoolean.
''' </summary>
Public Class CompilerErrorVJS1320
    Inherits CompilerError
    ' J# Error Cannot apply '!' operator to variables of type 'int'. 
    '            ~ ErrTypeText[0] 
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim linePastCol As String = LineAfterColumn()
        Dim linePastColNot As String = Right(linePastCol, linePastCol.Length - 1)
        Dim lenOfBooleanExpression As Integer
        Dim newLine As String
        Dim tokens() As String
        Dim x As Integer
        Dim expression As String
        lenOfBooleanExpression = ModMain.BooleanExpressionLength(linePastColNot)
        If Left(linePastCol, 1) = "!" Then
            newLine = LineBeforeColumn() & "~"
            expression = Mid(linePastCol, 2)
            tokens = Split(expression.Trim(), " ")
            If tokens.Length = 1 Then
                'the expression is only one word
                If [Type]() = "int" Then
                    newLine = newLine & Mid(linePastCol, 2)
                Else
                    Dim firstExpression As String = ModMain.ExpressionStartingAt(expression)
                    ' The remainder starts at the expression length plus 2, which skips the "!"
                    ' and the converted word.
                    newLine = newLine & ModMain.ConvertToInt(firstExpression, [Type]()) & Mid(linePastCol, firstExpression.Length + 2)
                End If

                Fixed = True
                Return newLine
            End If
            tokens = Split(linePastColNot.Trim(), " ")
            ' For example, "!o is Foo && b" splits into "o", "is", "Foo", "&&", "b" and becomes "!
            ' (o is Foo) && b".
            If tokens.Length >= 3 AndAlso tokens(1) = "is" Then

                newLine = LineBeforeColumn() & "! (" & tokens(0) & " is " & tokens(2) & ")"
                For x = 3 To tokens.Length - 1
                    newLine = newLine & " " & tokens(x)
                Next
                Fixed = True

                Return (newLine)
            End If


        End If

        ' In the fallback, the first character after the column is kept and the measured boolean
        ' expression after it is wrapped; the rest of the line follows unchanged.
        newLine = LineBeforeColumn()
        newLine = newLine & Left(linePastCol, 1) & "System.Convert.ToBoolean(" & Left(linePastColNot, lenOfBooleanExpression).Trim() & ")"
        newLine = newLine & Right(linePastColNot, linePastColNot.Length - lenOfBooleanExpression)
        Fixed = True
        Return newLine
    End Function

    Private Function [Type]() As String
        Return ErrorTextWord(6)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1320"
    End Function
End Class
