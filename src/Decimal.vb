' These classes each handle one compiler error code (VJS1250, VJS1239, VJS1237, VJS1233, VJS1227)
' and try to rewrite the offending converted text. Each one inherits from CompilerError and
' overrides FixLine. FixLine either returns replacement text with Fixed set to True, or sets Fixed
' to False and returns the base FixLine result. Most fixes work on the line split at the error
' column (LineBeforeColumn and LineAfterColumn) plus words pulled from the error message. VJS1239
' is handled by building a VJS1237 handler. VJS1227 uses the shared LinesReconverted table so that
' each logical line is reconverted at most once before the textual rewrites are tried.
Option Strict Off
Option Explicit On
''' <summary>
''' Rewrites ToString calls that the compiler reports, either through System.Convert.ToString or by
''' casting the receiver to a System type.
''' </summary>
Public Class CompilerErrorVJS1250
    Inherits CompilerError
    
    
    Public Sub New()
        
        MyBase.New()
        
    End Sub
    
    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        
        MyBase.New(ce, project)
        
    End Sub
    
    
    ''' <summary>
    ''' Leading open parentheses are moved from the after part to the before part, so the after part
    ''' starts at the receiver expression. For example, before "x = " and after "(a).ToString()"
    ''' become "x = (" and "a).ToString()".
    ''' </summary>
    Public Overrides Function FixLine() As String
        
        Dim lineAfter As String = LineAfterColumn()
        Dim lineBefore As String = LineBeforeColumn()
        
        Do While lineAfter Like "(*"
            lineBefore = lineBefore & "("
            lineAfter = Mid(lineAfter, 2)
        Loop
        
        Dim methodName As String = Name.ToUpper
        
        ' Only errors whose word 4 is ToString, in any case, are handled; anything else falls to
        ' DF.
        If methodName = "TOSTRING" Then
            
            Dim targetLogicalLine As TargetLine = Me.TargetLine
            Dim appendedLineToSearch As Boolean = False
            
            ' When the current target line lacks ToString, the call is looked for on the next
            ' target line, split at the same Column. In that case the fix is written into that
            ' line and the base result is returned instead of the text. If neither line has the
            ' call, the handler gives up.
            If InStr(targetLogicalLine.Text.ToUpper, "TOSTRING") = 0 Then
                targetLogicalLine = targetLogicalLine.NextTargetLine
                If Not targetLogicalLine Is Nothing Then
                    If InStr(targetLogicalLine.Text.ToUpper, "TOSTRING") > 0 Then
                        appendedLineToSearch = True
                        lineBefore = Left(targetLogicalLine.Text, Column - 1)
                        lineAfter = Mid(targetLogicalLine.Text, Column)
                    Else
                        GoTo DF
                    End If
                Else
                    GoTo DF
                End If
            End If
            
            
            'Convert -- object.ToString() -- to -- System.Convert.ToString(object) --
            Dim toStringPos As Integer = SearchTargetLineFor(lineAfter.ToUpper, ".TOSTRING()")
            ' toStringPos is used as a 1-based start, and 11 is the length of ".TOSTRING()". For
            ' after "obj.ToString();" the position is 4, so Left gives "obj" and Mid from 15 gives
            ' ";", producing "System.Convert.ToString(obj);".
            If toStringPos > 0 Then
                Dim fix As String = lineBefore & "System.Convert.ToString("
                fix = fix & Left(lineAfter, toStringPos - 1).Trim & ")"
                fix = fix & Mid(lineAfter, toStringPos + 11)
                Fixed = True
                If appendedLineToSearch Then
                    targetLogicalLine.Text = fix
                    Return MyBase.FixLine
                Else
                    Return fix
                End If
            End If
            
            'Convert -- object.ToString(<type>) -- to -- ((System.<type>) object) --
            Dim dotToStringWithTypePos As Integer = SearchTargetLineFor(lineAfter.ToUpper, ".TOSTRING(")
            If dotToStringWithTypePos > 0 Then
                Dim javaType As String
                ' The last word of the error text chooses the System type; only these four exact
                ' lowercase names are mapped, and any other type abandons the fix.
                Select Case CurrentType
                    Case "double"
                        javaType = "System.Double"
                    Case "int"
                        javaType = "System.Int32"
                    Case "short"
                        javaType = "System.Int16"
                    Case "boolean"
                        javaType = "System.Boolean"
                    Case Else
                        GoTo DF
                End Select
                Dim fix As String = lineBefore & "((" & javaType & ") "
                fix = fix & Left(lineAfter, dotToStringWithTypePos - 1).Trim & ")"
                ' The cast wraps the receiver, but the ".ToString(" call and its arguments are
                ' kept, because Mid starts at the dot.
                fix = fix & Mid(lineAfter, dotToStringWithTypePos)
                Fixed = True
                If appendedLineToSearch Then
                    targetLogicalLine.Text = fix
                    Return MyBase.FixLine
                Else
                    Return fix
                End If
            End If
            
        End If
        
' Shared exit for every unhandled case.
DF:     Fixed = False
        Return MyBase.FixLine
        
    End Function
    
    
    ''' <summary>
    ''' Word 4 of the error text, which FixLine compares with TOSTRING.
    ''' </summary>
    Private Function Name() As String
        
        Name = ErrorTextWord(4)
        
    End Function
    
    
    ''' <summary>
    ''' Last word of the error text, matched case-sensitively in the Select Case.
    ''' </summary>
    Private Function CurrentType() As String
        
        CurrentType = LastErrorTextWord()
        
    End Function
    
    
    Public Overrides Function ErrorNumber() As String
        
        ErrorNumber = "VJS1250"
        
    End Function
    
    
End Class

''' <summary>
''' VJS1239 is fixed exactly as VJS1237.
''' </summary>
Public Class CompilerErrorVJS1239
    Inherits CompilerError
    
    
    Public Sub New()
        
        MyBase.New()
        
    End Sub
    
    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        
        MyBase.New(ce, project)
        
    End Sub
    
    
    Public Overrides Function FixLine() As String
        
        ' A VJS1237 handler is built over the same compiler error and project, and its Fixed flag
        ' is copied back so callers see the real outcome.
        Dim vjs1237Error As New CompilerErrorVJS1237(CompilerError, project)
        
        Dim fix As String = vjs1237Error.FixLine()
        Fixed = vjs1237Error.Fixed
        Return fix
        
    End Function
    
    
    Protected Overrides Function ForceFix() As Boolean
        
        ForceFix = True
        
    End Function
    
    
    Public Overrides Function ErrorNumber() As String
        
        ErrorNumber = "VJS1239"
        
    End Function
    
    
End Class

Public Class CompilerErrorVJS1237
    Inherits CompilerError
    
    
    Public Sub New()
        
        MyBase.New()
        
    End Sub
    
    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        
        MyBase.New(ce, project)
        
    End Sub
    
    
    ''' <summary>
    ''' Adds the reported exception to the throws clause of the declaration that encloses the error
    ''' line. A property get or set is preferred over the enclosing routine. With no logical line or
    ''' no enclosing declaration, nothing is changed.
    ''' </summary>
    Public Overrides Function FixLine() As String
        
        Dim logicalLine As LogicalLine = Me.LogicalLine()
        If logicalLine Is Nothing Then
            Fixed = False
            Return MyBase.FixLine
        End If
        
        Dim routineLines As AggregateLogicalLine = logicalLine.ContainingPropertyGetOrSetLine
        If routineLines Is Nothing Then
            routineLines = logicalLine.ContainingRoutineLine
        End If
        If routineLines Is Nothing Then
            Fixed = False
            Return MyBase.FixLine
        End If
        
        Dim targetLine As TargetLine = routineLines.TargetLines.Item(0)
        If routineLines.TargetLines.Item(0).Text.Trim.Length >= 16 Then
            If routineLines.TargetLines.ContentsCount = 1 Then
                If Left(routineLines.TargetLines.Item(0).Text.Trim, 16) = "/** @property */" Then
                    targetLine = targetLine.NextTargetLine
                End If
            End If
        End If
        
        ' Text is always appended at the end of the declaration line. For example, "void f()"
        ' becomes "void f() throws E", and "void f() throws A" becomes "void f() throws A, E".
        Dim addAfterPos As Integer = SearchTargetLineFor(targetLine.Text, " throws ")
        If addAfterPos = 0 Then
            targetLine.Text = targetLine.Text & " throws " & ExceptionName()
            Fixed = True
            Return MyBase.FixLine
        End If
        
        targetLine.Text = targetLine.Text & ", " & ExceptionName()
        Fixed = True
        Return MyBase.FixLine
        
    End Function
    
    
    Private Function ExceptionName() As String
        
        ' Word 1 of the error text is taken as the exception name.
        ExceptionName = ErrorTextWord(1)
        
    End Function
    
    
    Public Overrides Function ErrorNumber() As String
        
        ErrorNumber = "VJS1237"
        
    End Function
    
    
    Protected Overrides Function ForceFix() As Boolean
        
        ForceFix = True
        
    End Function
    
    
End Class

''' <summary>
''' Removes surplus parentheses that the compiler reports at the error column.
''' </summary>
Public Class CompilerErrorVJS1233
    Inherits CompilerError
    
    
    Public Sub New()
        
        MyBase.New()
        
    End Sub
    
    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        
        MyBase.New(ce, project)
        
    End Sub
    
    
    Public Overrides Function FixLine() As String
    
        ' First case: the before part ends in "()(" and the after part starts with ")". Both of
        ' the extra characters are dropped, so "a.get()(" plus ")x" becomes "a.get()x".
        If LineAfterColumn() Like ")*" Then
            If LineBeforeColumn() Like "*()(" Then
                Dim fix As String = Left(LineBeforeColumn(), LineBeforeColumn.Length - 1) & Mid(LineAfterColumn(), 2)
                Fixed = True
                Return fix
            End If
        End If
        
        ' Second case: trailing "()" before the column is removed, so "foo()" plus ".bar" becomes
        ' "foo.bar".
        If LineBeforeColumn() Like "*()" Then
            Dim fix As String = Left(LineBeforeColumn(), LineBeforeColumn.Length - 2) & LineAfterColumn()
            Fixed = True
            Return fix
            
        Else
            
            ' Third case: a "set_" call is found, along with its first "(" and the closing
            ' parenthesis reported by FindMatchingRightParen. If ")(" follows that parenthesis,
            ' both characters are replaced by ", ". Traced, "set_X(a))(b)" has its match at 8 and
            ' becomes "set_X(a), b)".
            Dim pos As Integer = InStr(LineText(), "set_")
            If pos > 0 Then
                Dim pos2 As Integer = InStr(Mid(LineText(), pos), "(")
                If pos2 > 0 Then
                    Dim pos3 As Integer = FindMatchingRightParen(LineText(), pos + pos2 - 1)
                    If pos3 > 0 Then
                        If Mid(LineText(), pos3 + 1, 2) = ")(" Then
                            Dim fix As String = Left(LineText(), pos3) & ", " & Mid(LineText(), pos3 + 3)
                            Fixed = True
                            Return fix
                        End If
                    End If
                End If
            End If
            
        End If
        
        Return MyBase.FixLine
        
    End Function
    
    
    Public Overrides Function ErrorNumber() As String
        
        ErrorNumber = "VJS1233"
        
    End Function
    
    
End Class

Public Class CompilerErrorVJS1227
    Inherits CompilerError
    
    ''' <summary>
    ''' The key is the file name joined to the line number; values are Nothing and only membership
    ''' matters. The table is not created in this class, so it must hold a Hashtable before FixLine
    ''' runs.
    ''' </summary>
    Public Shared LinesReconverted As Hashtable
    
    
    Public Sub New()
        
        MyBase.New()
        
    End Sub
    
    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        
        MyBase.New(ce, project)
        
    End Sub
    
    
    Public Overrides Function FixLine() As String
        
        Dim currentLogicalLine As LogicalLine = Me.LogicalLine()
        
        If Not (currentLogicalLine Is Nothing) Then
            ' The first time a line hits this error, it is reconverted with
            ' ConvertTypesDuringConversion switched on only for that call. Later hits on the same
            ' line skip this step and go on to the textual rewrites.
            If LinesReconverted.ContainsKey(currentLogicalLine.File.FileName & currentLogicalLine.LineNumber) = False Then
                ConvertTypesDuringConversion = True
                LinesReconverted.Add(currentLogicalLine.File.FileName & currentLogicalLine.LineNumber, Nothing)
                currentLogicalLine.ReconvertLogicalLine()
                ConvertTypesDuringConversion = False
                Fixed = True
                Return MyBase.FixLine
            End If
        End If
        
        ' Next, a Decimal argument is wrapped in System.Decimal.ToSingle. ConvertArgument reports
        ' success through Fixed.
        Dim fix As String = ConvertArgument("System.Decimal", "System.Decimal.ToSingle")
        If Fixed Then
            Return fix
        End If
        
        ' For a null argument, "(null);" is shortened to "();". Removing the last 6 characters of
        ' "f(null);" leaves "f(", and ");" is appended.
        If ErrorText.Trim Like "*(<null>)'" Then
            If LineText.Trim Like "*(null);" Then
                fix = Left(LineText.Trim, LineText.Trim.Length - 6) & ");"
                Fixed = True
                Return fix
            End If
        End If
        
        Return MyBase.FixLine
        
    End Function
    
    
    ''' <summary>
    ''' Scans error words from index 3 until "in" or an empty word. Word j holding fromType means
    ''' argument j-2, so word 3 maps to argument 1. The text up to Name stays unchanged. The chosen
    ''' argument, found by ArgumentPos and sized by ExpressionStartingAt, is wrapped as
    ''' convertFunction(arg). If ArgumentPos finds nothing, later words are tried.
    ''' </summary>
    Private Function ConvertArgument(ByVal fromType As String, ByVal convertFunction As String) As String
        
        Dim fix As String = ""
        Dim argumentOriginal As String
        
        If InStr(ErrorText, fromType) > 0 Then
            
            Dim j As Integer = 3
            Do While ErrorTextWord(j) <> "in" AndAlso ErrorTextWord(j) <> ""
                If InStr(ErrorTextWord(j), fromType) > 0 Then
                    
                    Dim argumentPosition As Integer = j - 2
                    
                    Dim eilbp As Integer = SearchTargetLineFor(LineAfterColumn(), Name)
                    ' If Name is not found, the whole after-column text is searched for the
                    ' argument.
                    If eilbp = 0 Then
                        eilbp = 1
                    End If
                    fix = LineBeforeColumn()
                    If eilbp > 1 Then
                        fix = fix & Left(LineAfterColumn, eilbp - 1)
                        argumentOriginal = Mid(LineAfterColumn, eilbp)
                    Else
                        argumentOriginal = LineAfterColumn()
                    End If
                    
                    eilbp = ArgumentPos(argumentOriginal, argumentPosition)
                    If eilbp > 0 Then
                        fix = fix & Left(argumentOriginal, eilbp - 1) & " " & convertFunction
                        Dim arg As String = ExpressionStartingAt(Mid(argumentOriginal, eilbp))
                        fix = fix & "(" & arg & ")" & Mid(argumentOriginal, eilbp + arg.Length)
                        Fixed = True
                        Return fix
                    End If
                    
                End If
                j = j + 1
            Loop
            
        End If
        
        ' On failure the original line is returned unchanged, so callers must check Fixed rather
        ' than the text.
        Fixed = False
        Return LineText
        
    End Function
    
    
    Private Function Name() As String
        
        ' Identifier at the start of word 3, used to locate the called member after the column.
        Name = IdentifierStartingAt(ErrorTextWord(3))
        
    End Function
    
    
    Protected Overrides Function ForceFix() As Boolean
        
        ForceFix = True
        
    End Function
    
    
    Public Overrides Function ErrorNumber() As String
        
        ErrorNumber = "VJS1227"
        
    End Function
    
    
End Class
