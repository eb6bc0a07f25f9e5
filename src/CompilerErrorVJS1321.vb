''' <summary>
''' Repairs "Cannot apply 'Equality' operator" between mismatched types by converting the right
''' operand. FixLine splits the line at the column, finds the operator named in the error text (or
''' "!=" instead), measures the right operand and keeps whatever follows it. An int right operand
''' gets a (System.Int32) cast, and a boolean one is converted to short, float or Boolean to match
''' the left type. A MsgBoxResult compared with short is converted with ToInt16. Other combinations
''' go to the base class.
''' </summary>
Public NotInheritable Class CompilerErrorVJS1321
    Inherits CompilerError
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    '  J# Error Cannot apply 'Equality'  operator to variables of type 'Int16' and 'LorneRex.MsgBoxResult'. 
    '              ErrTypeText[0] == ErrTypeText[2] 
    Public Overrides Function FixLine() As String
        Dim newLine As String
        Dim lineBeforeOp As String
        Dim opLoc As Integer
        Dim rightPart As String
        Dim x As Integer
        Dim rightPartEndsAt As Integer
        Dim linePastOpNoRHS As String

        Dim tl As String = LineText()
        Dim linepastcol As String = Trim(Mid(tl, Column))
        lineBeforeOp = Left(tl, Column - 1)
        Dim op As String = [Operator]()
        ' For "if (", the opening parenthesis joins the prefix so the left operand starts the
        ' remaining text.
        If lineBeforeOp.Trim = "if" AndAlso linepastcol Like "(*" Then
            lineBeforeOp &= "("
            linepastcol = Mid(linepastcol, 2)
        End If
        opLoc = InStr(linepastcol, op)
        If opLoc = 0 Then
            ' Falls back to "!=" when the reported operator is not found. The found operator is
            ' then used for rightPartEndsAt and the rebuilt line.
            opLoc = InStr(linepastcol, "!=")
            If opLoc = 0 Then
                Return MyBase.FixLine
            End If
            op = "!="
        End If
        linePastOpNoRHS = Left(linepastcol, opLoc - 1)
        x = 0
        ' This is the position just past the operator, where the right operand starts.
        rightPartEndsAt = opLoc + op.Length

        If RightType() = ModJSharp.TargetBooleanType Then
            rightPart = Mid(linepastcol, rightPartEndsAt, ModMain.BooleanExpressionLength(Mid(linepastcol, rightPartEndsAt)))
        Else
            rightPart = Mid(linepastcol, rightPartEndsAt, ModMain.ExpressionLength(Mid(linepastcol, rightPartEndsAt)))
        End If
        rightPart = rightPart

        Dim firstPartAfterOp As String
        ' This is the text after the right operand. E.g. "a == b)" with the operator at 3 gives
        ' start 5; if the measured right part is " b", then Right with length 7 - 5 - 2 + 1 = 1
        ' yields ")".
        firstPartAfterOp = Right(linepastcol, linepastcol.Length - rightPartEndsAt - rightPart.Length + 1)

        If RightType().ToUpper = "INT" Then

            ' An alternative rewrite that casts the right operand to the left type is passed to
            ' AddAvailableLine before the Int32 version is returned.
            Dim prevLineText As String = lineBeforeOp & linePastOpNoRHS & " " & op & " " & ModMain.CastTo(rightPart.Trim, LeftType()) & firstPartAfterOp
            AddAvailableLine(prevLineText)

            newLine = lineBeforeOp & linePastOpNoRHS & " " & op & " (System.Int32) " & rightPart.Trim & firstPartAfterOp
            Fixed = True
            Return (newLine)
        End If
        If RightType().ToUpper = "BOOLEAN" Then
            If LeftType() = "short" Then
                newLine = lineBeforeOp & linePastOpNoRHS & " " & op & " System.Convert.ToInt16(" & rightPart.Trim & ")" & firstPartAfterOp
            ElseIf LeftType() = "float" Then
                newLine = lineBeforeOp & linePastOpNoRHS & " " & op & " System.Convert.ToSingle(" & rightPart.Trim & ")" & firstPartAfterOp
            Else
                newLine = lineBeforeOp & linePastOpNoRHS & " " & op & " (System.Boolean) " & rightPart.Trim & firstPartAfterOp
            End If
            Fixed = True
            Return (newLine)
        End If
        If RightType() = "Microsoft.VisualBasic.MsgBoxResult" And LeftType() = "short" Then
            newLine = lineBeforeOp & linePastOpNoRHS & " " & op & " System.Convert.ToInt16(" & rightPart.Trim & ")" & firstPartAfterOp
            Fixed = True
            Return (newLine)
        End If
        Fixed = False
        Return MyBase.FixLine
    End Function
    ''' <summary>
    ''' Operator is word 2, LeftType word 5 and RightType word 7 of the error text.
    ''' </summary>
    Private Function [Operator]() As String
        Return ErrorTextWord(2)
    End Function
    Private Function LeftType() As String
        Return ErrorTextWord(5)
    End Function
    Private Function RightType() As String
        Return ErrorTextWord(7)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "VJS1321"
    End Function
End Class
