''' <summary>
''' Repairs a J# "Cannot convert" error by wrapping the offending expression in a System.Convert
''' call or a cast to the target type. FixLine first moves everything up to the assignment "=" into
''' the prefix, including a for-loop header's initializer and a leading "{", so the converted
''' expression starts the remaining text. The expression is measured with the boolean-aware or plain
''' helper, depending on the source type. It is then rebuilt according to the target type read from
''' the error text.
''' </summary>
Public Class CompilerErrorVJS1301
    Inherits CompilerError
    ' J# Error Cannot convert 'int' to 'char'. An explicit conversion oper 
    '            ErrTypeText[1] ErrTypeText[0] 
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim f As String
        Dim pastCol As String = LineAfterColumn()
        Dim beforeCol As String = LineBeforeColumn()


        Dim newLine As String
        ' In "for (i = ...", the text up to and including the first "=" joins the prefix, so the
        ' initializer value is what gets converted.
        If beforeCol.Trim = "for" AndAlso pastCol.Trim Like "(*" Then
            Dim i1 As Integer = InStr(pastCol, "=")
            beforeCol = beforeCol & Left(pastCol, i1) & " "
            pastCol = Mid(pastCol, i1 + 1)
        End If
        Dim i2 As Integer = InStr(pastCol, "=")
        ' This happens only when the prefix holds no "=" yet; e.g. prefix "c " and rest "= n;"
        ' become "c =" and " n;".
        If InStr(beforeCol, "=") = 0 AndAlso i2 > 0 Then
            beforeCol = beforeCol & Left(pastCol, i2)
            pastCol = Mid(pastCol, i2 + 1)

        End If
        ' An array initializer's opening brace is kept out of the converted expression.
        If pastCol Like "{*" Then
            beforeCol = beforeCol & "{"
            pastCol = Mid(pastCol, 2)
        End If
        Dim firstPartAfterOp As String
        If Me.FromType() = ModJSharp.TargetBooleanType Then
            firstPartAfterOp = ModMain.BooleanExpressionStartingAt(pastCol)
        Else
            firstPartAfterOp = ModMain.ExpressionStartingAt(pastCol)
        End If
        Select Case ToType().ToUpper()
            Case "STRING"
                f = "System.Convert.ToString"
            Case "DOUBLE"
                f = "System.Convert.ToDouble"
            Case "INT"
                f = "System.Convert.ToInt32"
            Case "CHAR"
                f = "System.Convert.ToChar"
            Case "DATETIME"
                f = "System.Convert.ToDateTime"
            Case "DATE"
                f = "System.Convert.ToDateTime"
            Case "FLOAT"
                f = "System.Convert.ToSingle"
            Case "SINGLE"
                f = "System.Convert.ToSingle"
            Case "SHORT"
                f = "System.Convert.ToInt16"
            Case "BYTE"
                f = "System.Convert.ToByte"
            Case "BOOLEAN"
                f = "System.Convert.ToBoolean"
            Case "BOOL"
                f = "System.Convert.ToBoolean"
            Case "OBJECT"
                ' A long, short or int converted to Object is cast to Int64, Int16 or Int32
                ' around the operand.
                Select Case FromType().ToUpper()
                    Case "LONG"
                        newLine = beforeCol & "(System.Int64) (" & firstPartAfterOp & ") " & Mid(pastCol, firstPartAfterOp.Length + 1)
                        Fixed = True
                        Return newLine
                    Case "SHORT"
                        newLine = beforeCol & "(System.Int16) (" & firstPartAfterOp & ") " & Mid(pastCol, firstPartAfterOp.Length + 1)
                        Fixed = True
                        Return newLine
                    Case "INT"
                        newLine = beforeCol & "(System.Int32) (" & firstPartAfterOp & ") " & Mid(pastCol, firstPartAfterOp.Length + 1)
                        Fixed = True
                        Return newLine
                    Case Else
                        ' Other source types are not repaired; the line stays as it is.
                        Return MyBase.FixLine
                End Select
            ' Any target type not listed is handled by a plain cast such as "(Foo) (x)", with the
            ' rest of the line appended after the measured expression.
            Case Else
                newLine = beforeCol & "(" & ToType() & ") " & "(" & firstPartAfterOp.Trim & ") " & Mid(pastCol, firstPartAfterOp.Length + 1)
                Fixed = True
                Return newLine
        End Select
        ' This point is reached only for the listed types, so f is always set here. A
        ' brace-wrapped initializer gets the conversion inside its braces.
        If firstPartAfterOp.Trim Like "{*}" Then
            newLine = beforeCol & "{" & f & "(" & Mid(firstPartAfterOp.Trim(), 2, firstPartAfterOp.Trim.Length - 2) & ")}" & Mid(pastCol, firstPartAfterOp.Length + 1)
        Else
            ' Continuing the example with target "char" and expression " n": "c =" gains a space,
            ' then "System.Convert.ToChar(n)", then the remainder ";" taken from position 3 of "
            ' n;".
            newLine = beforeCol
            If Not newLine Like "*(" Then newLine &= " "
            newLine = newLine & f & "(" & firstPartAfterOp.Trim & ")" & Mid(pastCol, firstPartAfterOp.Length + 1)
        End If
        Fixed = True
        Return newLine
    End Function
    ''' <summary>
    ''' FromType is word 1 and ToType is word 6 of the error text.
    ''' </summary>
    Private Function FromType() As String
        Return ErrorTextWord(1)
    End Function
    Private Function ToType() As String
        Return ErrorTextWord(6)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1301"
    End Function
End Class
