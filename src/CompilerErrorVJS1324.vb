Option Strict Off
Option Explicit On 
''' <summary>
''' Handles VJS1324 for products involving System.Decimal. Every rewrite emits "*" whatever op is,
''' and other type pairs go to the base class.
''' </summary>
Public Class CompilerErrorVJS1324
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        Dim leftOperand As String
        Dim leftExp As String
        Dim op As String, firstOp As String
        Dim x As Integer
        Dim r As String
        Dim rightExp As String
        Dim rx, y As Integer
        Dim line As String
        Dim trailingExp As String
        Dim afterColumn As String

        line = LineText()
        afterColumn = LineAfterColumn().Trim

        leftExp = LineBeforeColumn
        ' Handle case where VB return statement occurs as "return x"
        ' because the column indicator is before the x, so we return
        ' x + y as "+ y".  Strip the return off and add it to the
        ' leftExp, recreating the column:

        If afterColumn Like "return *" Then
            ' Mid from 8 skips "return " (7 characters), so the operand search starts at the
            ' expression itself.
            leftExp = leftExp & "return"
            afterColumn = Mid(afterColumn, 8)
        End If

        op = [Operator]()
        x = InStr(afterColumn, op)

        If x = 0 Then
            FixLine = MyBase.FixLine()
            Exit Function
        End If

        ' Repeats while the right operand is a System.Decimal.ToSingle call. Each pass moves x to
        ' a later operator, so it ends there or when no operator is left.
        Do
            leftOperand = Left(afterColumn, x - 1)

            rx = 0
            y = x + op.Length

            If RightType = ModJSharp.TargetBooleanType Then
                rightExp = Mid(afterColumn, y, BooleanExpressionLength(Mid(afterColumn, y)))
            Else
                rightExp = Mid(afterColumn, y, ExpressionLength(Mid(afterColumn, y)))
            End If

            If rightExp.Trim Like "System.Decimal.ToSingle(*" AndAlso _
               LeftType = "float" AndAlso RightType = "System.Decimal" Then
                ' We are multiplying a float by a decimal value
                ' Check to see if we have a . or a - in the decimal
                ' expression.  Since the decimal is not parenthesized.
                ' we must find the end of the numeric expression.
                ' We check if another multiplication symbol occurs
                ' after the decimal, and include the decimal as part
                ' of this float * decimal operation.  The added
                ' expression will be evaluated due to being the latest
                ' in processing this statement, and thus will be int'd
                ' before multiply occurs, assuming correct operator precedence.
                Dim remainingExpression As String
                Dim nextOpIndex As Integer

                ' remainingExpression starts one past x, so position k in it is x + k in
                ' afterColumn. Adding nextOpIndex yields the next operator's position, and the
                ' earlier operator and ToSingle call join leftOperand.
                remainingExpression = Mid(afterColumn, x + 1)
                nextOpIndex = InStr(remainingExpression, op)

                ' The x = will make the next search for end of expression
                ' start at the new operator location via the "y = x + ..."
                ' assignment.

                If nextOpIndex = 0 Then
                    ' No more operators exist.
                    Fixed = False
                    Return MyBase.FixLine
                Else
                    x = x + nextOpIndex
                End If
            Else
                Exit Do
            End If
        Loop

        ' Same formula as the other handlers: the text left after the right operand ends.
        trailingExp = Right(afterColumn, afterColumn.Length - y - rightExp.Length + 1)

        If LeftType = "float" AndAlso RightType = "System.Decimal" Then
            leftExp = leftExp & " " & leftOperand.Trim & " * System.Decimal.ToSingle(" & rightExp.Trim & ")" & trailingExp
            Fixed = True
            FixLine = leftExp
        ElseIf LeftType = "System.Decimal" AndAlso RightType = "System.Decimal" Then
            ' Two decimals are multiplied through System.Decimal.Multiply(a, b), since no operator
            ' is emitted for them.
            leftExp = leftExp & " System.Decimal.Multiply(" & leftOperand.Trim & ", " & rightExp.Trim & ")" & trailingExp
            Fixed = True
            FixLine = leftExp
        ElseIf LeftType = "double" AndAlso RightType = "System.Decimal" Then
            leftExp = leftExp & " " & leftOperand.Trim & " * System.Decimal.ToDouble(" & rightExp.Trim & ")" & trailingExp
            Fixed = True
            FixLine = leftExp
        ElseIf LeftType = "System.Decimal" AndAlso RightType = "double" Then
            leftExp = leftExp & " System.Decimal.ToDouble(" & leftOperand.Trim & ") * " & rightExp.Trim & trailingExp
            Fixed = True
            FixLine = leftExp
        Else
            Fixed = False
            FixLine = MyBase.FixLine()
        End If

    End Function

    Private Function [Operator]() As String
        Dim s As String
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
        ErrorNumber = "VJS1324"
    End Function
End Class
