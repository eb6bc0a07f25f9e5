Option Strict Off
Option Explicit On 
''' <summary>
''' Handles VJS1331 only for &amp;&amp; and ||, which are rewritten to &amp; and |. Every other
''' operator is left unfixed for the base class.
''' </summary>
Public Class CompilerErrorVJS1331
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Rebuilds the line as the text before the error column, the left operand, the first character
    ''' of the operator, the right operand and any trailing text.
    ''' </summary>
    Public Overrides Function FixLine() As String

        Dim leftOperand As String
        Dim leftExp As String
        Dim op As String
        Dim x As Integer
        Dim r As String
        Dim rightExp As String
        Dim rx, y As Integer
        Dim line As String
        Dim trailingExp As String

        line = LineText()

        ' r runs from the error column to the end of the line, trimmed, so the operator's position
        ' in r doesn't depend on spacing around the column.
        r = Trim(Mid(line, Column()))
        leftExp = Left(line, Column() - 1)
        op = [Operator]()
        x = InStr(r, op)

        ' If the operator isn't found in r, the line can't be split, so the base class handles it.
        If x = 0 Then
            FixLine = MyBase.FixLine()
            Exit Function
        End If

        leftOperand = Left(r, x - 1)

        rx = 0
        ' y is the first character after the operator, where the right operand starts.
        y = x + op.Length

        If RightType = ModJSharp.TargetBooleanType Then
            rightExp = Mid(r, y, BooleanExpressionLength(Mid(r, y)))
        Else
            rightExp = Mid(r, y, ExpressionLength(Mid(r, y)))
        End If

        ' Text after the right operand: r = "a && b)" with rightExp " b" gives 7 - 5 - 2 + 1 = 1
        ' character, ")".
        trailingExp = Right(r, r.Length - y - rightExp.Length + 1)

        If op = "&&" OrElse op = "||" Then
            ' Left(op, 1) keeps one character, so "a && b)" becomes "a & b)".
            leftExp = leftExp & leftOperand & Left(op, 1) & rightExp & trailingExp
            Fixed = True
            FixLine = leftExp
        Else
            Fixed = False
            FixLine = MyBase.FixLine()
        End If

    End Function

    Private Function [Operator]() As String
        Dim s As String
        ' Operator, LeftType and RightType each read a fixed word position of the error text.
        s = ErrorTextWord(2)
        [Operator] = s
    End Function

    Private Function LeftType() As String
        Dim s As String
        s = ErrorTextWord(5)
        LeftType = s
    End Function

    Private Function RightType() As String
        Dim s As String
        s = ErrorTextWord(7)
        RightType = s
    End Function

    Public Overrides Function ErrorNumber() As String
        ErrorNumber = "VJS1331"
    End Function
End Class
