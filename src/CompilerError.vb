Public NotInheritable Class CompoundLineSplitter
    Inherits LineSplitter

    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub

    ''' <summary>
    ''' Any colon, even one inside a string or comment, marks a candidate; SplitLine decides whether
    ''' it really separates statements.
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        If InStr(s, ":") > 0 Then
            IsSplitLine = True
        Else
            IsSplitLine = False
        End If
    End Function

    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList

        Dim c() As Char = s.ToCharArray()

        Dim i As Integer
        Dim inString As Boolean = False
        Dim inComment As Boolean = False
        Dim leftSide As String = Trim(s)
        Dim rightSide As String = ""

        For i = 0 To UBound(c)
            Select Case c(i)
                Case ":"c
                    If Not inString And Not inComment Then
                        ' A colon glued to the text before it (a label or a named argument such as
                        ' "x:=") is not a statement separator, so only a colon with a space or tab
                        ' before it splits.
                        If i > 0 AndAlso c(i - 1) <> " "c AndAlso c(i - 1) <> vbTab Then
                            Continue For
                        End If
                        ' ":=" is a named-argument assignment, never a separator.
                        If i < UBound(c) AndAlso c(i + 1) = "="c Then
                            Continue For
                        End If

                        ' Only the first qualifying colon splits here; the left part keeps the
                        ' colon and the right part may still hold further colons.
                        leftSide = Trim(Left(s, i + 1))
                        rightSide = Trim(Right(s, s.Length - i - 1))
                        Exit For

                    End If
                Case "'"c
                    If Not inString Then inComment = True

                    ' fix for rem detection -- starts here
                Case "r"c
                    ' "rem" in either case followed by a space, a tab or the end of the line
                    ' starts a comment; the character before the "r" is not examined.
                    If i + 2 <= UBound(c) Then
                        If c(i + 1) = "e"c OrElse c(i + 1) = "E" Then
                            If c(i + 2) = "m"c OrElse c(i + 2) = "M"c Then
                                If i + 2 = UBound(c) Then
                                    '' rem at end of line
                                    inComment = True
                                ElseIf c(i + 3) = " "c OrElse c(i + 3) = vbTab Then
                                    inComment = True
                                End If
                            End If
                        End If
                    End If
                Case "R"c
                    If i + 2 <= UBound(c) Then
                        If c(i + 1) = "e"c OrElse c(i + 1) = "E" Then
                            If c(i + 2) = "m"c OrElse c(i + 2) = "M"c Then
                                If i + 2 = UBound(c) Then
                                    '' rem at end of line
                                    inComment = True
                                ElseIf c(i + 3) = " "c OrElse c(i + 3) = vbTab Then
                                    inComment = True
                                End If
                            End If
                        End If
                    End If
                    ' -- ends here fix for rem detection
                Case """"c
                    If inString Then
                        ' A doubled quote inside a string is an escaped quote; skipping the second
                        ' one keeps inString from toggling off and back on.
                        If i < UBound(c) AndAlso c(i + 1) = """"c Then
                            i = i + 1
                        Else
                            inString = False
                        End If
                    Else
                        inString = True
                    End If
            End Select
        Next

        SplitLine = New ArrayList()
        ' With no split point, or with only a comment after the colon, the untrimmed original line
        ' comes back as the single element.
        If rightSide = "" OrElse Me.IsCommentLine(rightSide) Then
            SplitLine.Add(s)
            Return SplitLine
        End If
        SplitLine.Add(leftSide)
        SplitLine.Add(rightSide)
        Return SplitLine
    End Function

    ''' <summary>
    ''' True for text starting with an apostrophe or with the word REM in any case; shorter than three
    ''' characters without an apostrophe is never a comment.
    ''' </summary>
    Private Function IsCommentLine(ByVal s As String) As Boolean
        Dim trimmed As String = Trim(s)
        If Left(trimmed, 1) = "'" Then
            Return True
        ElseIf Len(trimmed) > 2 Then
            If Left(trimmed, 3).ToUpper = "REM" AndAlso (trimmed.Length = 3 OrElse Char.IsWhiteSpace(trimmed.Chars(3))) Then
                Return True
            End If
        End If
        Return False

    End Function

End Class

' ----------------------------------------------------------
' COMPILER ERROR CLASSES
' ----------------------------------------------------------

Public NotInheritable Class CompilerResults
    Inherits VBConverterObject

    Private m_CompilerResults As System.CodeDom.Compiler.CompilerResults
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_Project As VBProjectFile

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal compilerResults As System.CodeDom.Compiler.CompilerResults, ByVal project As VBProjectFile)
        Me.New()
        Me.CodeDomResults = compilerResults
        Me.Project = project
        Dim ce As CompilerError
        Dim c As System.CodeDom.Compiler.CompilerError
        For Each c In Me.CodeDomResults.Errors
            ce = CompilerError.CreateCompilerErrorClass(c, project)
            ' Errors whose class says ShouldIgnore are dropped here, so they never count toward
            ' NumberErrors or reach FixLine through these constructors.
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If
        Next
    End Sub

    Public Sub New(ByVal errorStrings As ArrayList, ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
        Me.CompilerErrors = New CompilerErrorCollection
        Dim ce As CompilerError
        Dim c As System.CodeDom.Compiler.CompilerError

        Dim s As String
        For Each s In errorStrings
            Dim filename As String
            Dim fileIndex As Integer
            Dim errorNumber As String
            Dim lineNumber As Integer
            Dim columnNumber As Integer
            Dim errorMessage As String


            Dim messageCodeEndIndex As Integer
            Dim messageStartIndex As Integer

            filename = ""
            errorNumber = ""
            errorMessage = ""

            ' Expected form is "file.ext(line,col): error CODE: message". For "a.abc(12,5): error
            ' VJS1234: text", fileIndex is 2 and filename is "a.abc".
            fileIndex = InStr(s, "." & ModJSharp.TargetLanguageFileExtension & "(")

            If fileIndex > 0 Then
                filename = Left(s, fileIndex + ModJSharp.TargetLanguageFileExtension.Length)
            End If

            messageCodeEndIndex = InStr(s, "):")

            If fileIndex > 0 AndAlso messageCodeEndIndex > 0 AndAlso messageCodeEndIndex > fileIndex Then
                ' The offset 5 skips ".", a three-character extension and "(": with "):" at 11,
                ' Mid(s, 7, 4) gives "12,5".
                Dim lineInfo As String = Mid(s, fileIndex + 5, messageCodeEndIndex - fileIndex - 5)
                Dim splitLineInfo() As String
                Dim splitChars() As Char = {","c}
                splitLineInfo = lineInfo.Split(splitChars)

                ' Line and column stay 0 unless both parts exist and are numeric.
                If UBound(splitLineInfo, 1) > 0 Then
                    If IsNumeric(splitLineInfo(0)) Then
                        lineNumber = CInt(splitLineInfo(0))
                    End If
                    If IsNumeric(splitLineInfo(1)) Then
                        columnNumber = CInt(splitLineInfo(1))
                    End If
                End If

            End If

            If messageCodeEndIndex > 0 Then
                messageStartIndex = messageCodeEndIndex + 2
            Else
                messageStartIndex = 0
            End If

            Dim msgStartString As String
            If messageStartIndex > 0 Then
                msgStartString = Mid(s, messageStartIndex)
            Else
                msgStartString = s
            End If
            ' fileIndex is reused here as the first colon in the message part, not a file
            ' position.
            fileIndex = InStr(msgStartString, ":")

            If fileIndex > 0 Then

                Dim col() As String
                Dim str As String = msgStartString.Trim
                Dim splitChars() As Char = {" "c}
                ' The code is the second space-separated word with its colon removed: " error
                ' VJS1234: text" gives "VJS1234", and the message is "text".
                col = str.Split(splitChars)

                If UBound(col, 1) > 0 Then
                    errorNumber = Replace(col(1), ":", "")
                End If

                errorMessage = Mid(msgStartString, fileIndex + 1).Trim()
            End If


            c = New System.CodeDom.Compiler.CompilerError(filename, lineNumber, columnNumber, errorNumber, errorMessage)
            ce = CompilerError.CreateCompilerErrorClass(c, project)
            If Not ce.ShouldIgnore Then
                Me.CompilerErrors.Add(ce)
            End If

        Next

    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return Me.m_Project
        End Get

        Set(ByVal Value As VBProjectFile)
            Me.m_Project = Value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(Me.m_CompilerErrors) Then
                Me.m_CompilerErrors = New CompilerErrorCollection
            End If
            Return Me.m_CompilerErrors
        End Get

        Set(ByVal Value As CompilerErrorCollection)
            Me.m_CompilerErrors = Value
        End Set
    End Property

    Private Property CodeDomResults() As System.CodeDom.Compiler.CompilerResults
        Get
            Return Me.m_CompilerResults
        End Get

        Set(ByVal Value As System.CodeDom.Compiler.CompilerResults)
            Me.m_CompilerResults = Value
        End Set
    End Property

    Public Function NumberErrors() As Integer
        NumberErrors = Me.CompilerErrors.NumberErrors()
    End Function

    Public Function NumberWarnings() As Integer
        NumberWarnings = Me.CompilerErrors.NumberWarnings()
    End Function

    Public Function Signature() As Integer
        Dim rtn As Integer = 0

        Dim tmp As Integer
        Dim shift As Integer = 1
        Dim sign As Integer = 1

        Dim ce As CompilerError
        For Each ce In Me.CompilerErrors.Contents
            ' The Try only guards the addition; an overflow while computing tmp itself is not
            ' caught here.
            tmp = shift * (ce.CompilerError.Column + 2 * ce.CompilerError.Line + 3 * ExtractNumber(ce.CompilerError.ErrorNumber))
            Try
                rtn = rtn + tmp * sign
            Catch ex As OverflowException
                sign = sign * -1
                rtn = rtn + tmp * sign
            End Try
            shift = shift + 2
        Next
        Signature = rtn

    End Function

    ''' <summary>
    ''' Keeps only the digits, so "VJS1234" gives 1234; a code with no digits gives 0.
    ''' </summary>
    Private Function ExtractNumber(ByVal s As String) As Integer
        Dim result As String = ""
        Dim i As Integer
        For i = 1 To s.Length
            If IsNumeric(Mid(s, i, 1)) Then result = result & Mid(s, i, 1)
        Next
        If result.Length = 0 Then Return 0
        Return CInt(result)
    End Function

End Class

''' <summary>
''' Turns a static method the target language rejects into an ordinary void method named with
''' "_Renamed".
''' </summary>
Public Class CompilerErrorVJS2407
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS2407: Static constructor renamed: remove void declaration
    '  Example Line: 
    '   static void Form1 (  )

    ' Fix as follows:
    '   keep the text before the column, add "void", replace "()" with "_Renamed()"
    '   and append a warning comment to the method signature
    Public Overrides Function FixLine() As String
        ' Only a modifier word of exactly "static" is rewritten; anything else falls through
        ' unfixed.
        If Me.Modifier = "static" Then
            ' we need to rename the static constructor
            Dim comment As String = "//LorneRex Warning: static constructor renamed because static constructors aren't allowed in " & ModJSharp.TargetLanguageName
            Dim origLine As String = LineBeforeColumn()
            Dim afterColumn As String = LineAfterColumn()
            ' Only a literal "()" with no space inside is renamed; the warning comment is appended
            ' to the same line.
            Dim newLine As String = origLine.Trim & " void " & Replace(afterColumn, "()", "_Renamed()").Trim & " " & comment
            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningStaticConstructor, Nothing, Nothing, "")
            Me.Fixed = True
            Return newLine
        End If

        Return MyBase.FixLine
    End Function

    Private Function Modifier() As String
        Return Me.ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS2407"
    End Function

End Class

''' <summary>
''' An unexpected empty statement is repaired by blanking a stray closing bracket on the previous
''' significant line, not by editing the error line.
''' </summary>
Public Class CompilerErrorVJS2210
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS2210: Unexpected empty statement

    Public Overrides Function FixLine() As String
        Dim prevTargetLine As TargetLine = Me.TargetLine.PreviousSignificantTargetLine()
        If prevTargetLine Is Nothing Then
            Return MyBase.FixLine
        End If
        ' Fixed is set only when that previous line was an ending bracket.
        If prevTargetLine.IsEndingBracket() Then
            prevTargetLine.Text = ""
            Me.Fixed = True
            Return MyBase.FixLine()
        Else
            Return MyBase.FixLine
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS2210"
    End Function

End Class


''' <summary>
''' The text after the column gets " get_" in front, so "this.one" becomes "this. get_one".
''' </summary>
Public Class CompilerErrorVJS1800
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' example code:
    '  Int32 this.one
    '  prepend "get_"
    '  Int32 this.get_one
    Public Overrides Function FixLine() As String
        Dim errLine As String = Me.LineBeforeColumn() & " get_" & Me.LineAfterColumn.Trim
        Me.Fixed = True
        Return errLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1800"
    End Function

End Class


''' <summary>
''' Ignored errors are filtered out when results are built, so FixLine is not reached through those
''' constructors.
''' </summary>
Public Class CompilerErrorVJS1512
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1512: Global namespace cannot be used for an identifier: "void"
    Public Overrides Function FixLine() As String
        Me.Fixed = False
        Return MyBase.FixLine
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1512"
    End Function

End Class


Public Class CompilerErrorVJS1500
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "VJS1500"
    End Function

    ' Error is as follows: 
    '  error VJS1500: Attribute directives are illegal.  The compiler does not support the Managed Extensions syntax.
    '  Example Line: 
    '   [assembly:ComVisible(true)];
    '   [module: CLSCompliant(true)];
    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

End Class

Public Class CompilerErrorVJS1493
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1493: Identifier  expected instead of 'get_Item'. Add other context related information for this user defined context.
    Public Overrides Function FixLine() As String
        Me.Fixed = False
        Return MyBase.FixLine
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1493"
    End Function

End Class

''' <summary>
''' Comments out the whole line, indentation included.
''' </summary>
Public Class CompilerErrorVJS1470
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Me.Fixed = True
        Return "//" & Me.LineText
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1470"
    End Function


    ' Error is as follows: 
    '   error VJS1470: Unexpected token "\" found. Expecting "return". For a list of valid JScript#
    '   reserved words and fully reserved words, search for "Keywords" in the index of the Visual
    '   J# Language Reference. As a workaround, use "\\"
    '  Example Line: 
    '   \
    '  Fix as follows:
    '   comment out the line
End Class

''' <summary>
''' Blanks the whole line.
''' </summary>
Public NotInheritable Class CompilerErrorVJS1466
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Me.Fixed = True
        Return ""
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1466"
    End Function

    ' Error is as follows: 
    '   error VJS1466: Embedded carriage-return character is not allowed in constant string; use '@'-strings
    '       or '\n' instead
    '  Fix as follows:
    '   blank out the line
End Class

''' <summary>
''' Walks back from the error line, which is itself checked first, to the nearest line whose trimmed
''' text is "break;" in any case, comments that line out and asks for a recompile so the result can
''' be seen.
''' </summary>
Public Class CompilerErrorVJS1380
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1380: "break": control cannot leave the body of a 'finally'
    ' example code:
    '   try {
    '   } catch (Exception e) {
    '       break; // experimental - may not work on converted code
    '   return false; // Advanced logic detected
    '   }
    ' api is not deterministic - does not work ... fix is to manually
    ' comment out the break statement.  So ... every time that this
    ' error comes up, note the error for then on recompile, the fix will work
    Public Overrides Function FixLine() As String
        Dim l As TargetLine = Me.TargetLine
        Do Until l Is Nothing OrElse l.Text.Trim.ToUpper() = "BREAK;"
            l = l.PreviousTargetLine
        Loop
        If l Is Nothing Then
            Return MyBase.FixLine
        End If
        l.Text = "//" & l.Text

        Me.Fixed = True
        TargetLanguageCompiler.ForceRecompile = True
        Return MyBase.FixLine
    End Function

    Private Function Identifier() As String
        Return Me.ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1380"
    End Function

End Class


''' <summary>
''' Rewrites an ambiguous member name as an accessor call.
''' </summary>
Public Class CompilerErrorVJS1365
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1365: 'get_container' is ambiguous        found in  class: 'dataflow'  and
    ' in class : 'ClassesMat'


    Public Overrides Function FixLine() As String
        Dim origLine As String = Me.LineAfterColumn()
        Dim beforeColumn As String = Me.LineBeforeColumn()
        ' When the column splits the line into two empty halves, the whole line text is searched
        ' instead.
        If origLine.Trim.Length = 0 AndAlso beforeColumn.Trim.Length = 0 Then
            origLine = Me.LineText
        End If
        Dim n As Integer = InStr(origLine, FieldName())
        If n = 0 Then
            Return MyBase.FixLine
        End If

        Dim s1 As String = beforeColumn & Left(origLine, n + FieldName.Length - 1) & "()" & Mid(origLine, n + FieldName.Length)
        ' The variant with "()" appended right after the name is offered as an alternative line.
        AddAvailableLine(s1)

        ' 19 is the length of "get_Item.get_Chars(", so "x = get_Item.get_Chars(3);" becomes "x =
        ' get_Item(3);".
        If Mid(origLine, n) Like "get_Item.get_Chars(*" Then
            ' special case the vb chars property
            Dim s As String = beforeColumn & Left(origLine, n - 1) & "get_Item(" & Mid(origLine, (n + 19))
            Me.Fixed = True
            Return s


        Else
            ' the default field is the only member of the object -- assume that
            ' the default member is a property

            Dim s2 As String = Mid(origLine, n + FieldName.Length).Trim

            If s2 Like "=*;" AndAlso Not s2 Like "==*;" Then

                ' this call allows us to resolve two things: the simple assignment
                ' case, and also, and assignment after a cast ...  s2 will be like
                ' e.g. = (int) value; ....

                s2 = Mid(s2, 2).Trim()
                s2 = Left(s2, s2.Length - 1)
                Dim s As String = beforeColumn & Left(origLine, n - 1) & "set_" & FieldName & "(" & s2 & ");"
                Me.Fixed = True
                Return s
            Else
                ' Default case: "get_" is added unless the name already starts with it, and "()"
                ' follows the name, so with name "Count", "n = Count + 1;" becomes "n =
                ' get_Count() + 1;".
                Dim s As String = beforeColumn & Left(origLine, n - 1)

                If Not FieldName() Like "get_*" Then
                    s &= "get_"
                End If

                s &= Me.FieldName & "()" & Mid(origLine, n + FieldName.Length)
                Me.Fixed = True
                Return s

            End If

        End If

    End Function

    Private Function FieldName() As String
        Return Me.ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1365"
    End Function

End Class

Public Class CompilerErrorVJS1364
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Occurs when converted code produces with ToString without an argument:
    ' error VJS1364: 'get_toString': best overloaded method match 'System.Object.get_toString()' has
    ' some invalid arguments
    ' Fix by eliminating call to ToString() and replacing with call to System.Convert.toString(...)
    Public Overrides Function FixLine() As String
        ' For any member other than ToString, or an empty line, the error is commented out on the
        ' target line instead of rewritten.
        If Me.FieldName <> "ToString" OrElse Me.LineText() = "" Then
            Dim tl As TargetLine

            tl = Me.TargetLine
            If Not tl Is Nothing Then
                tl.CommentOutCompilerError()
                Me.Fixed = True
                Return tl.Text
            End If
            Return MyBase.FixLine
        End If
        Dim n As Integer = InStr(Me.LineAfterColumn(), ".ToString")
        If n = 0 Then
            Return MyBase.FixLine
        End If

        ' The receiver is everything before ".ToString"; one leading "(" and one trailing ")" are
        ' removed when both are present, so "(a + b)" becomes "a + b".
        Dim s As String = Left(Me.LineAfterColumn(), n - 1)
        If s Like "(*)" Then
            s = Mid(s, 2, s.Length - 2)
        End If

        ' 9 is the length of ".ToString"; whatever follows it is kept unchanged.
        Dim sNew As String = Me.LineBeforeColumn() & " System.Convert.ToString(" & s.Trim() & ")" & Mid(Me.LineAfterColumn(), n + 9)
        Me.Fixed = True
        Return sNew

    End Function

    Private Function FieldName() As String
        Return Me.ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1364"
    End Function

End Class
Public Class CompilerErrorVJS1343
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1343: The type 'System.Collections.ArrayList' does not have a default property.

    Public Overrides Function FixLine() As String
        Dim line As String = Me.LineAfterColumn()
        Dim col1 As String = Me.LineBeforeColumn()
        Dim s As String

        ' Only ArrayList is rewritten; the type name is compared without regard to case.
        Select Case TypeName.ToUpper()
            Case "SYSTEM.COLLECTIONS.ARRAYLIST"
                s = Me.InsertDefaultAccessor("get_Item")
                If s <> line Then
                    s = col1 & s
                    Fixed = True
                    Return s
                End If
        End Select
        Fixed = False
        Return MyBase.FixLine

    End Function

    ''' <summary>
    ''' Turns "list[2];" into "list.get_Item(2);". The arithmetic treats n1 as the one-based
    ''' position of "[" and n2 as the zero-based position of the matching "]". Any exception leaves
    ''' the text after the column unchanged.
    ''' </summary>
    Private Function InsertDefaultAccessor(ByVal methodName As String) As String
        Dim line As String = Me.LineAfterColumn()
        Try
            ' the line contains c(1)  where C is a collection type which should be translated to c.get_Item(1)
            Dim n1 As Integer = InStr(line, "[")
            If n1 = 0 Then
                Return line
            End If
            Dim s As String = ""
            If n1 > 1 Then
                s = Left(line, n1 - 1)
            End If
            s &= "." & methodName & "("

            Dim n2 As Integer = FindMatchingRightBracket(line, n1 - 1)

            s &= Mid(line, n1 + 1, n2 - n1)
            s = s & ")" & Mid(line, n2 + 2)

            Return s
        Catch e As System.Exception
            HandleException(e)
            Return line
        End Try

    End Function
    Private Function TypeName() As String
        Return Me.ErrorTextWord(10)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1343"
    End Function

End Class


Public Class CompilerErrorVJS1342
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1342: The type 'System.Collections.ArrayList' does not have a default property.

    Public Overrides Function FixLine() As String
        Dim line As String = Me.LineAfterColumn()
        Dim col1 As String = Me.LineBeforeColumn()

        ' Only text starting with "[" is rewritten: "[3] = x;" becomes "(3) = x;".
        If line.Length > 0 AndAlso Left(line, 1) = "[" Then
            Dim n1 As Integer
            n1 = FindMatchingRightBracket(line, 1)
            If n1 > 0 Then
                Dim s As String = col1 & "(" & Mid(line, 2, n1 - 1) & ")" & Mid(line, n1 + 2)
                Fixed = True
                Return s
            End If
        End If
        Fixed = False
        Return MyBase.FixLine

    End Function

    Private Function InsertDefaultAccessor(ByVal methodName As String) As String
        Dim line As String = Me.LineAfterColumn()
        Try
            ' the line contains c(1)  where C is a collection type which should be translated to c.get_Item(1)
            Dim n1 As Integer = InStr(line, "[")
            If n1 = 0 Then
                Return line
            End If
            Dim s As String = ""
            If n1 > 1 Then
                s = Left(line, n1 - 1)
            End If
            s &= "." & methodName & "("

            Dim n2 As Integer = FindMatchingRightBracket(line, n1 - 1)

            s &= Mid(line, n1 + 1, n2 - n1)
            s = s & ")" & Mid(line, n2 + 2)

            Return s
        Catch e As System.Exception
            HandleException(e)
            Return line
        End Try

    End Function
    Private Function TypeName() As String
        Return Me.ErrorTextWord(7)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1342"
    End Function

End Class

Public Class CompilerErrorVJS1340
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1340: Unsized array in declarations may only be used with VAR array initializations.


    Public Overrides Function FixLine() As String
        Dim line As String = Me.LineAfterColumn()
        Dim col1 As String = Me.LineBeforeColumn()

        ' Every "[]" after the column becomes "()", not just the first.
        Dim line2 As String = col1 & Replace(line, "[]", "()")
        Me.Fixed = True
        Return line2
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1340"
    End Function

End Class
Public NotInheritable Class CompilerErrorVJS1334
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1334: 'System.ArgumentException' is not assignable to 'System.Object'
    ' example code:
    '   return ArgumentException;
    ' mimic code produced in VB:
    '   Return New ArgumentException
    Public Overrides Function FixLine() As String
        ' The first type word is compared in upper case with "<NULL>"; that case replaces the
        ' whole line, dropping indentation.
        If Me.Type1.ToUpper = "<NULL>" Then
            Me.Fixed = True
            Return "return new " & Me.Type2() & "();"
        Else
            Dim l As String = Me.LineText().Trim
            Dim cols() As String
            Dim c() As Char = {" "c}
            cols = l.Split(c)
            ' Only a two-word "return X;" line is rewritten: with type System.ArgumentException,
            ' "return e;" becomes "return new System.ArgumentException(e);".
            If UBound(cols) = 1 AndAlso cols(0).ToUpper() = "RETURN" AndAlso cols(1) Like "*;" Then
                Dim s As String = "return new " & Me.Type2() & "(" & Left(cols(1), cols(1).Length - 1) & ");"
                Me.Fixed = True
                Return s
            End If
        End If
        Me.Fixed = False
        Return MyBase.FixLine()
    End Function

    Private Function Type1() As String
        Return Me.ErrorTextWord(2)
    End Function

    Private Function Type2() As String
        Return Me.ErrorTextWord(8)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1334"
    End Function

End Class


Public Class CompilerErrorVJS1333
    Inherits CompilerError


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)
    End Sub

    ' Error is as follows: 
    '   error VJS1333: 'int32' is not assignable to 'System.String'

    Public Overrides Function FixLine() As String
        ' Only a first type word of exactly "int" is handled; the comparison is case-sensitive.
        If Type1() <> "int" Then
            Me.Fixed = False
            Return MyBase.FixLine
        End If
        Dim s1 As String = LineBeforeColumn()
        Dim s2 As String = LineAfterColumn.Trim()

        ' Removes the leading parenthesized cast. When that cast sits inside an outer pair that
        ' closes right before ";", the outer "(" is kept: "((int)x);" becomes "(x);".
        If s2 Like "((*" AndAlso Mid(s2, ModMain.FindMatchingRightParen(s2, 0) + 2) = ";" Then
            s1 &= "("
            s2 = Mid(s2, 2)
        End If

        Dim sLine As String = s1 & Mid(s2, ModMain.FindMatchingRightParen(s2, 0) + 2)
        Me.Fixed = True
        Return sLine
    End Function

    Private Function Type1() As String
        Return Me.ErrorTextWord(3)
    End Function

    Private Function Type2() As String
        Return Me.ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1333"
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

End Class
