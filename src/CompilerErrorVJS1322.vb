Public Class CompilerErrorVJS1322
    Inherits CompilerError
    ' J# Error Cannot apply 'less than'  operator to variables of type 'decimal' and 'int'. 
    '           ErrTypeText[0] <= ErrTypeText[2]
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim newLine As String
        Dim lhs As String
        Dim lineBeforeOp As String
        Dim op As String
        Dim opLoc As Integer
        Dim rhs As String
        Dim rhsEndOffset As Integer
        Dim restOfLinePastRHS As String

        Dim tl As String = LineText()

        Dim linePastCol As String = LineAfterColumn.Trim()
        lineBeforeOp = LineBeforeColumn()

        ' rhsEndOffset holds the operator length. The two-character operators are searched first
        ' so "<=" is not taken as "<", and the length drops to 1 only when neither is found.
        rhsEndOffset = 2
        opLoc = ModMain.SearchTargetLineFor(linePastCol, "<=")
        If opLoc = 0 Then opLoc = ModMain.SearchTargetLineFor(linePastCol, ">=")
        If opLoc = 0 Then rhsEndOffset = 1
        If opLoc = 0 Then opLoc = SearchTargetLineFor(linePastCol, "<")
        If opLoc = 0 Then opLoc = SearchTargetLineFor(linePastCol, ">")

        If opLoc = 0 Then
            Return MyBase.FixLine
        End If
        op = Mid(linePastCol, opLoc, rhsEndOffset)
        lhs = ModMain.ExpressionEndingAt(Left(linePastCol, opLoc - 1))
        ' Text between the column and the left operand is moved into the prefix so that only the
        ' operand itself is rewritten.
        lineBeforeOp = lineBeforeOp & Left(linePastCol, opLoc - lhs.Length - 1)
        rhs = ModMain.ExpressionStartingAt(Mid(linePastCol, opLoc + rhsEndOffset))
        restOfLinePastRHS = Mid(linePastCol, opLoc + rhsEndOffset + rhs.Length)
        If RightType() = "System.Decimal" Then rhs = "System.Decimal.ToDouble(" & rhs & ")"
        If LeftType() = "System.Decimal" Then lhs = "System.Decimal.ToDouble(" & lhs & ")"
        If LeftType() = "System.Decimal" OrElse RightType() = "System.Decimal" Then
            newLine = lineBeforeOp & lhs & " " & op & " " & rhs & restOfLinePastRHS
            Fixed = True
            Return (newLine)
        End If
        ' For example, two String operands in "a < b;" give "a.CompareTo(b) < 0;".
        If LeftType() = "System.DateTime" AndAlso RightType() = "System.DateTime" Then
            newLine = lineBeforeOp & lhs.Trim() & ".CompareTo(" & rhs.Trim() & ") " & op & " 0" & restOfLinePastRHS
            Fixed = True
            Return newLine
        End If
        If LeftType() = "String" AndAlso RightType() = "String" Then
            newLine = lineBeforeOp & lhs.Trim() & ".CompareTo(" & rhs.Trim() & ") " & op & " 0" & restOfLinePastRHS
            Fixed = True
            Return newLine
        End If
        Fixed = False
        Return MyBase.FixLine
    End Function
    Private Function LeftType() As String
        Return ErrorTextWord(5)
    End Function
    Private Function RightType() As String
        Return ErrorTextWord(7)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "VJS1322"
    End Function
End Class
