''' <summary>
''' Repairs operators applied to mismatched types. FixLine strips a leading "return" and, on
''' assignment lines, the target up to "=", then finds the operator named in the error text and
''' measures its right operand. Occurrences whose right operand is already wrapped in
''' System.Decimal.ToSingle for a float/Decimal pair are skipped, so repeated fixes move along the
''' line. The rebuilt line joins two MsgBoxStyle operands with "|" and converts a Decimal right
''' operand to Single for a float left side. For equal types, it converts both operands with
''' System.Convert.ToInt32, joined by "+".
''' </summary>
Public Class CompilerErrorVJS1323
    Inherits CompilerError
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim newleft As String
        Dim assignmentVariable As Integer
        Dim lineBeforeOp As String
        Dim opLoc As Integer
        Dim rhs As String
        Dim x As Integer
        Dim rhsEndsAt As Integer
        Dim oneLineAfterOp As String

        Dim tl As String = LineText()
        Dim linepastcol As String = Trim(Mid(tl, Column))
        lineBeforeOp = Left(tl, Column - 1)
        Dim op As String = [Operator]()
        If linepastcol Like "return *" Then
            lineBeforeOp = lineBeforeOp & "return"
            ' Position 8 is the first character after the 7-character "return ".
            linepastcol = Mid(linepastcol, 8)
        End If
        assignmentVariable = ModMain.SearchTargetLineFor(linepastcol, "=")
        If assignmentVariable > 0 Then
            ' this is part of an assignment line
            If Not LogicalLine() Is Nothing AndAlso LogicalLine.IsAssignmentLine Then
                lineBeforeOp = lineBeforeOp & Left(linepastcol, assignmentVariable)
                linepastcol = Mid(linepastcol, assignmentVariable + 1)
            End If
        End If
        opLoc = InStr(linepastcol, op)
        If opLoc = 0 Then
            Return MyBase.FixLine
        End If
        Do
            newleft = Left(linepastcol, opLoc - 1)
            x = 0
            rhsEndsAt = opLoc + op.Length
            If RightType() = ModJSharp.TargetBooleanType Then
                rhs = Mid(linepastcol, rhsEndsAt, ModMain.BooleanExpressionLength(Mid(linepastcol, rhsEndsAt)))
            Else
                rhs = Mid(linepastcol, rhsEndsAt, ModMain.ExpressionLength(Mid(linepastcol, rhsEndsAt)))
            End If
            ' The loop stops at the first occurrence that is not an already-converted
            ' float/Decimal pair.
            If Not rhs.Trim Like "System.Decimal.ToSingle(*" OrElse Not LeftType() = "float" OrElse Not RightType() = "System.Decimal" Then
                Exit Do
            End If

            ' The search resumes after the current operator, and the found offset is relative;
            ' e.g. opLoc 3 and x 10 give the absolute position 13.
            oneLineAfterOp = Mid(linepastcol, opLoc + 1)
            x = InStr(oneLineAfterOp, op)
            If x = 0 Then
                Fixed = False
                Return MyBase.FixLine
            End If
            opLoc = opLoc + x
        Loop
        ' Holds the text after the right operand, computed from the operand's start and length.
        Dim rhsp As String = Right(linepastcol, linepastcol.Length - rhsEndsAt - rhs.Length + 1)
        If Me.LeftType.ToUpper() = "MICROSOFT.VISUALBASIC.MSGBOXSTYLE" AndAlso Me.RightType.ToUpper() = "MICROSOFT.VISUALBASIC.MSGBOXSTYLE" Then
            lineBeforeOp = lineBeforeOp & " " & newleft & "|" & rhs & rhsp
            Fixed = True
            Return (lineBeforeOp)
        End If
        If LeftType() = "float" AndAlso Me.RightType() = "System.Decimal" Then
            lineBeforeOp = lineBeforeOp & " " & newleft.Trim() & " " & op & " System.Decimal.ToSingle(" & rhs.Trim & ")" & rhsp
            Fixed = True
            Return (lineBeforeOp)
        End If
        If LeftType() = Me.RightType() Then
            ' The operator from the error text is not reused here; this result always joins the
            ' converted operands with "+".
            lineBeforeOp = lineBeforeOp & " System.Convert.ToInt32(" & newleft.Trim & ") + System.Convert.ToInt32(" & rhs.Trim & ")" & rhsp
            Fixed = True
            Return (lineBeforeOp)
        End If
        Fixed = False
        Return MyBase.FixLine
    End Function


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
        Return "VJS1323"
    End Function
End Class
