' Rewrites one source line that compiler error VJS1332 flagged for an operator applied to
' mismatched operand types, and returns the rewritten line. FixLine splits the line at the error
' column into the text before it, the left operand, the operator, the right expression and
' whatever trails it. It then picks a rewrite from the operator and the two type names taken from
' the error text. Each rewrite sets Fixed to True, and most also add a conversion note. When the
' operator cannot be found, or no rule applies, the line is handed to the base FixLine.
Option Strict Off
Option Explicit On 

Public Class CompilerErrorVJS1332
	Inherits CompilerError
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		
		Const BOOLEAN_TYPE As String = "bool"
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
		
		' r holds the line from the error column onward, and leftExp holds everything before it;
		' together they rebuild the whole line.
		r = Trim(Mid(line, Column()))
		leftExp = Left(line, Column() - 1)
		op = [Operator]()
		x = InStr(r, op)
		
		' With no operator in r there is nothing to split, so the base class handles the line.
		If x = 0 Then
			FixLine = MyBase.FixLine()
			Exit Function
		End If
		
		leftOperand = Left(r, x - 1)
		rx = 0
		y = x + op.Length
		
		' Boolean right operands are measured with BooleanExpressionLength so the right expression
		' ends where that helper says.
		If RightType = BOOLEAN_TYPE Then
			rightExp = Mid(r, y, BooleanExpressionLength(Mid(r, y)))
		Else
			rightExp = Mid(r, y, ExpressionLength(Mid(r, y)))
		End If
		
		' When the left operand has a ")" with no "(" before it and the text before the column
		' ends in "(", only the text after that ")" is kept and the "(" is dropped from leftExp.
		rx = InStr(leftOperand, ")")
		
		If rx <> 0 Then
			If Right(leftExp, 1) = "(" Then
				Dim m As Integer
				m = InStr(leftOperand, "(")
				If m = 0 OrElse m > rx Then
					leftOperand = Right(leftOperand, leftOperand.Length - rx)
					leftExp = Left(leftExp, leftExp.Length - 1)
				End If
			End If
		End If
		
		' Takes the text after the right expression. For example, with r = "a + b;" and op "+", x
		' = 3 and y = 4; if ExpressionLength gives 2 (" b"), this takes Right(r, 6 - 4 - 2 + 1) =
		' ";".
		trailingExp = Right(r, r.Length - y - rightExp.Length + 1)
		
		' For a method group, "()" is appended to whichever side is typed "method", turning it
		' into a call.
		If InStr(ErrorText(), "method group") > 0 Then
			If LeftType = "method" Then
				leftExp = leftExp & leftOperand.Trim & "() " & op & rightExp & trailingExp
				Fixed = True
				FixLine = leftExp
				Exit Function
			ElseIf RightType = "method" Then
				leftExp = leftExp & leftOperand.Trim & " " & op & rightExp & "()" & trailingExp
				Fixed = True
				FixLine = leftExp
				Exit Function
			End If
		End If
		
		' Rebuilds from LineBeforeColumn rather than leftExp, so any "(" removed above comes back,
		' and both operands are converted to bool.
		If ShouldForceLogical Then
			leftExp = LineBeforeColumn & ConvertToType(leftOperand.Trim, BOOLEAN_TYPE, LeftType) & " " & op & " " & ConvertToType(rightExp.Trim, BOOLEAN_TYPE, RightType) & trailingExp
			Fixed = True
			FixLine = leftExp
			
		ElseIf op = "&&" OrElse op = "||" Then 
			' "&&" and "||" become the single-character "&" and "|".
			leftExp = leftExp & leftOperand & Left(op, 1) & rightExp & trailingExp
			Fixed = True
			FixLine = leftExp
		ElseIf LeftType = "int" AndAlso RightType = "bool" AndAlso (op = "|" Or op = "&") Then 
			rightExp = rightExp.Trim
			Dim booleanPart As String
			' Only the leading boolean part of the right expression goes inside the parentheses
			' with the int operand; the rest of the right expression follows after them.
			booleanPart = Left(rightExp, ExpressionLengthUntilBoolOperator(rightExp)).Trim
			leftExp = leftExp & "(" & leftOperand & op & booleanPart & ")" & Mid(rightExp, booleanPart.Length + 1) & trailingExp
			Fixed = True
			FixLine = leftExp
		Else
			' VJ doesn't support lexp operator= rexp
			' so we convert to VJ form:
			'  lexp = lexp operator rexp
			If op = "+=" OrElse op = "-=" OrElse op = "*=" OrElse op = "/=" Then
				' For example, "a += b" becomes "a = a + b" by repeating the left operand and
				' keeping only the first character of the operator.
				leftExp = leftExp & leftOperand & " = " & leftOperand & " " & Left(op, 1) & " " & rightExp & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
				Exit Function
				' VJ Compiler doesn't auto-convert msgboxstyle to int
				' so we expand the msgboxstyle enum to the int value
			ElseIf LeftType = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso _
			   RightType = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso _
			   [Operator]() = "+" Then
				
				' This matches a bug in vbc/vbc.vb which resulted in
				' generating "(MsgBoxStyle)((int)MsgBoxStyle) + MsgBoxStyle)"
				If leftOperand Like "MsgBoxStyle) *" Then
					' Mid from 14 drops the 13 characters of "MsgBoxStyle) ", and the last
					' character of leftExp is removed with them.
					leftOperand = Mid(leftOperand, 14)
					leftExp = Left(leftExp, leftExp.Length - 1)
				End If
				leftExp = leftExp & "(Microsoft.VisualBasic.MsgBoxStyle) ((int) " & leftOperand & " + (int) " & rightExp & ")" & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			ElseIf RightType = LeftType Then
				' Arithmetic and ordering operators on two operands of the same type convert both
				' operands to int.
				If op = "+" OrElse op = "*" OrElse op = "/" OrElse op = "-" OrElse op = "<=" OrElse op = ">=" OrElse op = "<" OrElse op = ">" Then
					leftExp = leftExp & ConvertToType(leftOperand, "int", LeftType) & op & ConvertToType(rightExp, "int", RightType) & trailingExp
					Fixed = True
					InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
					FixLine = leftExp
				ElseIf op = "&" Then 
					leftExp = leftExp & "System.Convert.ToString((int) " & leftOperand & op & " (int) " & rightExp & ")" & trailingExp
					Fixed = True
					InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
					FixLine = leftExp
				Else
					' * handle string comparisons:
					If RightType.ToUpper = "STRING" AndAlso LeftType.ToUpper = "STRING" Then
						Dim comparisonCode As String
						Dim vbop As String
						' The opening "(" here is closed by each branch below, which compares the
						' String.Compare result against 0.
						comparisonCode = "(String.Compare(" & leftOperand & ", " & rightExp & ")"
						vbop = op
						If vbop = "<" Then
							leftExp = leftExp & comparisonCode & " < 0) " & trailingExp
							Fixed = True
							FixLine = leftExp
							Exit Function
						ElseIf vbop = ">" Then 
							leftExp = leftExp & comparisonCode & " > 0) " & trailingExp
							Fixed = True
							FixLine = leftExp
							Exit Function
						ElseIf vbop = "=" Then 
							leftExp = leftExp & comparisonCode & " == 0) " & trailingExp
							Fixed = True
							FixLine = leftExp
							Exit Function
						ElseIf vbop = "<=" Then 
							leftExp = leftExp & comparisonCode & " <= 0) " & trailingExp
							Fixed = True
							FixLine = leftExp
							Exit Function
						ElseIf vbop = ">=" Then 
							leftExp = leftExp & comparisonCode & " >= 0) " & trailingExp
							Fixed = True
							FixLine = leftExp
							Exit Function
						End If
					End If
					' Reached for string operands with another operator and for any other
					' same-type pair; Fixed is not set here.
					FixLine = MyBase.FixLine()
				End If
			ElseIf LeftType = "decimal" AndAlso RightType = "float" Then 
				leftExp = leftExp & ConvertToType(Trim(leftOperand), "double", "decimal") & " " & op & " " & ConvertToType(Trim(rightExp), "double", "float") & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			ElseIf LeftType = "float" AndAlso RightType = "decimal" Then 
				leftExp = leftExp & ConvertToType(Trim(leftOperand), "double", "float") & " " & op & " " & ConvertToType(Trim(rightExp), "double", "decimal") & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			ElseIf LeftType = "decimal" AndAlso RightType = "double" Then 
				leftExp = leftExp & ConvertToType(Trim(leftOperand), "double", "decimal") & " " & op & " " & Trim(rightExp) & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			ElseIf LeftType = "double" AndAlso RightType = "decimal" Then 
				leftExp = leftExp & Trim(leftOperand) & " " & op & " " & ConvertToType(Trim(rightExp), "double", "decimal") & trailingExp
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			Else
				' ConvertToRightType picks which operand to convert: the left one to RightType, or
				' otherwise the right one to LeftType.
				If ConvertToRightType Then
					leftExp = leftExp & ConvertToType(Trim(leftOperand), RightType, LeftType) & " " & op & " " & Trim(rightExp) & trailingExp
				Else
					leftExp = leftExp & Trim(leftOperand) & " " & op & " " & ConvertToType(Trim(rightExp), LeftType, RightType) & trailingExp
				End If
				Fixed = True
				InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
				FixLine = leftExp
			End If
		End If
		
	End Function
	
	''' <summary>
	''' True only when the text before the column is exactly "if (" and the rest splits on spaces
	''' into exactly three parts, the middle one "&amp;&amp;" or "||".
	''' </summary>
	Private Function ShouldForceLogical() As Boolean
		Dim beforeColumn As String = LineBeforeColumn().Trim()
		If beforeColumn <> "if (" Then Return False
		Dim restOfLine As String = LineAfterColumn().Trim()
		Dim parts As String() = Split(restOfLine, " ")
		If parts.Length <> 3 Then Return False
		Dim operation As String = parts(1)
		If operation = "&&" OrElse operation = "||" Then
			Return True
		Else
			Return False
		End If
	End Function
	
	''' <summary>
	''' Compares the type names case-insensitively. The left-type table is checked first, and an
	''' Object left always returns True. Otherwise the right type alone decides. For example, left
	''' "int" and right "long" match nothing in the first table, but LONG in the second returns
	''' True, so the left operand is converted to long.
	''' </summary>
	Private Function ConvertToRightType() As Boolean
		
		ConvertToRightType = False
		
		Select Case LeftType.ToUpper
			Case "INT"
				Select Case RightType.ToUpper
					Case "DOUBLE"
						Return True
					Case "FLOAT"
						Return True
				End Select
			Case "INT16"
				Select Case RightType.ToUpper
					Case "DOUBLE"
						Return True
					Case "FLOAT"
						Return True
					Case "INT"
						Return True
				End Select
			Case "LONG"
				Select Case RightType.ToUpper
					Case "DOUBLE"
						Return True
					Case "FLOAT"
						Return True
				End Select
			Case "SHORT"
				Select Case RightType.ToUpper
					Case "DOUBLE"
						Return True
					Case "FLOAT"
						Return True
					Case "INT"
						Return True
				End Select
			Case "FLOAT"
				Select Case RightType.ToUpper
					Case "DOUBLE"
						Return True
				End Select
			Case "OBJECT"
				Return True
		End Select
		
		Select Case RightType.ToUpper
			Case "INT"
				Return True
			Case "INT16"
				Return True
			Case "LONG"
				Return True
			Case "SHORT"
				Return True
			Case "FLOAT"
				Return True
			Case "BYTE"
				Return True
			Case "DATETIME"
				Return True
			Case Else
				Return False
        End Select

    End Function

    ''' <summary>
    ''' The operator and the two type names come from fixed word positions 2, 5 and 7 of the error
    ''' text.
    ''' </summary>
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
        ErrorNumber = "VJS1332"
    End Function
End Class
