''' <summary>
''' Each class rewrites one J# line that the compiler rejected with the error code its ErrorNumber
''' returns. FixLine builds the replacement text from the text before and after the error column, or
''' from words of the error message picked by ErrorTextWord, and sets Fixed to say whether a rewrite
''' was made. When no rule applies it falls back to MyBase.FixLine. The select, unassigned-variable
''' and unresolved-type handlers edit target or logical lines and reconvert them in place, rather
''' than only returning new text.
''' </summary>
Public Class CompilerErrorVJS1220
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Two rules apply. If the expression at the column starts with "get_", "()" is placed before
    ''' its first dot, or at its end. Otherwise the name from the error text gets "()" after it. For
    ''' example, a line of "x =" plus "get_Foo.Bar;" becomes "x = get_Foo().Bar;". The untrimmed
    ''' text before the column is kept, so indentation survives.
    ''' </summary>
    Public Overrides Function FixLine() As String

        'PARSE
        Dim restOfLineAfterColumn As String
        restOfLineAfterColumn = LineAfterColumn().Trim
        Dim restOfLineBeforeColumn As String
        restOfLineBeforeColumn = LineBeforeColumn().Trim

        Dim expression As String
        expression = ExpressionStartingAt(restOfLineAfterColumn)

        Dim s As String
        Dim index As Integer

        'RULES
        If expression Like "get_*" Then
            s = LineBeforeColumn()

            ' The trimmed text is tested but the untrimmed text is emitted, so a space goes in
            ' only when the line so far ends with an assignment.
            If restOfLineBeforeColumn Like "*=" Then
                s = s & " "
            End If

            index = InStr(expression, ".")
            If index > 0 Then
                s &= Left(expression, index - 1) & "()" & Mid(expression, index)
            Else
                s &= expression & "()"
            End If

            ' This appends whatever follows the expression, so trailing operators and the
            ' semicolon are carried over unchanged.
            s &= Mid(restOfLineAfterColumn, expression.Length + 1)

            Fixed = True

            Return s
        End If

        ' The name must occur literally in the text after the column. Otherwise Fixed is cleared
        ' and the base fallback is used.
        index = InStr(restOfLineAfterColumn, Name())
        If index = 0 Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        s = LineBeforeColumn()

        If restOfLineBeforeColumn Like "*=" Then
            s = s & " "
        End If

        ' The prefix "Microsoft.VisualBasic.Compatibility.VB6." is 40 characters long, dot
        ' included. Skipping index+40 drops it and keeps "Strings" and all that follows, so
        ' "Microsoft.VisualBasic.Compatibility.VB6.Strings.Left(a)" becomes "Strings.Left(a)".
        If Name() = "Microsoft.VisualBasic.Compatibility.VB6.Strings" Then
            s = s & Left(restOfLineAfterColumn, index - 1) & Mid(restOfLineAfterColumn, index + 40)
            Fixed = True
            Return s
        End If

        ' With name "Foo" found at index 1 in "Foo.Bar;", the left part is "Foo", then "()", then
        ' Mid from 4 adds ".Bar;". The result is "Foo().Bar;".
        s = s & Left(restOfLineAfterColumn, index + Name().Length - 1) & "()"
        s &= Mid(restOfLineAfterColumn, index + Name().Length)

        Fixed = True

        Return s

    End Function

    ''' <summary>
    ''' Takes the word ErrorTextWord numbers as 3 in the compiler message.
    ''' </summary>
    Private Function Name() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1220"
    End Function

End Class

Public Class CompilerErrorVJS1219
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' A "==" just before the column is taken as a type comparison and becomes " instanceof ". Any
    ''' other expression at the column is wrapped as a getter call.
    ''' </summary>
    Public Overrides Function FixLine() As String

        'PARSE
        Dim restOfLineAfterColumn As String
        restOfLineAfterColumn = LineAfterColumn().Trim
        Dim restOfLineBeforeColumn As String
        restOfLineBeforeColumn = LineBeforeColumn().Trim

        'RULES
        If restOfLineBeforeColumn Like "*==" Then
            Const NEW_OPERATOR As String = " instanceof "
            Const INITIAL_OPERATOR_LENGTH As Integer = 2
            Dim t As String
            ' Two characters are stripped, so "a ==" plus "Foo;" gives "a instanceof Foo;".
            ' Because the trimmed prefix is used, the line's leading indentation is lost here.
            t = Left(restOfLineBeforeColumn, restOfLineBeforeColumn.Length - INITIAL_OPERATOR_LENGTH).Trim & NEW_OPERATOR & restOfLineAfterColumn
            Fixed = True
            Return t
        End If

        Dim expression As String
        expression = ExpressionStartingAt(restOfLineAfterColumn)

        Dim s As String
        ' For an expression "Count" followed by ";", this yields the original prefix plus
        ' "get_Count();".
        s = LineBeforeColumn() & "get_" & expression & "()" & Mid(restOfLineAfterColumn, expression.Length + 1)
        Fixed = True
        Return s

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1219"
    End Function

End Class

Public Class CompilerErrorVJS1216
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Without a target line the base fallback is used. A return that follows another return is
    ''' deleted outright, and any other unreachable line is kept but commented out.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim target As TargetLine
        target = TargetLine

        If target Is Nothing Then
            Return MyBase.FixLine()
        End If

        'Delete ending return;
        If target.IsReturnStatement Then
            Dim target2 As TargetLine
            target2 = target.PreviousTargetLine

            ' Only the directly preceding target line is checked. Two consecutive return
            ' statements collapse to one, and the empty string tells the caller that nothing is
            ' emitted for this line.
            If target2.IsReturnStatement Then
                target.Delete()
                Fixed = True
                Return ""
            End If
        End If

        'Unreachable line at the end of the function refers to the last lines in VB that did not convert into JSharp code.
        'Comment out the unconverted code.

        Fixed = True
        Return "//" & LineText()

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1216"
    End Function

End Class

Public Class CompilerErrorVJS1214
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Walks forward from the flagged switch line to the matching end-select line, turning cases
    ''' into if blocks. It then removes the switch scaffolding and forces a recompile, because the
    ''' shape of the code has changed.
    ''' </summary>
    Public Overrides Function FixLine() As String

        Dim target As TargetLine
        target = TargetLine

        Dim numCases As Integer

        numCases = 0

        ' The loop relies on an end-select line being reachable through NextTargetLine. It has no
        ' other exit.
        Do Until target.IsEndSelectStatement
            If target.IsCaseStatement Then
                ' The conversion returns the line that replaces the case, and the walk continues
                ' from it. The flag passed says whether an earlier case was already converted, so
                ' the first case is handled differently from the later ones.
                target = target.ChangeCaseStatementToIfBlockInPlace(numCases > 0)
                numCases = numCases + 1
            ElseIf target.IsDefaultStatement Then
                ' A default that comes before any case has no if block to attach an else to, so
                ' its text is simply blanked.
                If numCases = 0 Then
                    target.Text = ""
                Else
                    target = target.ChangeDefaultStatementToElseBlock()
                End If
            End If
            target = target.NextTargetLine
        Loop

        ' At this point target is the end-select line, which is deleted first. After that, the
        ' line following the original switch line and the switch line itself are removed.
        target.Delete()
        ' The cast requires the flagged logical line to be a SelectLine. The flag records that
        ' this select has been turned into if statements.
        DirectCast(LogicalLine(), SelectLine).ChangedToIfStatements = True
        TargetLine.NextTargetLine.Delete()
        TargetLine.Delete()
        Fixed = True
        ' Lines were deleted and restructured rather than replaced one for one, so the whole
        ' target must be compiled again.
        TargetLanguageCompiler.ForceRecompile = True

        Return ""
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1214"
    End Function

End Class

Public Class CompilerErrorVJS1203
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Gives a compiler-flagged unassigned variable a default value. It first follows definitions
    ''' from identifier references on the flagged line, then scans earlier lines for a matching
    ''' declaration. Last, it handles a function's returnValue declaration. Each success records a
    ''' conversion note with the old and new target text.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim target As TargetLine
        If TargetLine Is Nothing Then
            Return MyBase.FixLine()
        End If

        Dim startLine As LogicalLine
        startLine = TargetLine.LogicalLine

        Dim declaration As VariableDeclarationLine
        Dim upperVarName As String
        ' Names are compared in upper case throughout, because VB identifiers are
        ' case-insensitive.
        upperVarName = VarName.ToUpper

        Dim tok As Token

        For Each tok In startLine.Tokens.Contents
            If tok.IsIdentifierReferenceToken Then
                Dim t As Term
                For Each t In DirectCast(tok, IdentifierToken).Terms.Contents
                    If t.Term.ToUpper = upperVarName Then
                        If Not IsNothing(t.Definition) Then
                            If t.Definition.IsVariableNameToken Then
                                Dim ln As LogicalLine
                                ln = DirectCast(t.Definition, VariableNameToken).LogicalLine
                                Dim oldText As String
                                ' The old text is captured before the definition changes, so that
                                ' the conversion note can show the line before and after.
                                oldText = ln.TargetLineText.Trim
                                DirectCast(CType(t.Definition, VariableNameToken).Definition, VariableDefinition).CreateDefaultValue()
                                If ln.IsVariableDeclarationLine Then
                                    ' Reconverting regenerates the declaration's target text from
                                    ' the definition, which now carries a default value.
                                    ln.ReconvertLogicalLine()
                                    Fixed = True
                                    InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, ln.File.Id, ln.Project.Id, ln.TargetLineNbr, oldText, ln.TargetLineText.Trim, ln.OriginalLineNumber, ln.PhysicalLine.Text.Trim)
                                    Return MyBase.FixLine
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' If the flagged line has no previous logical line, there is nothing to scan backwards
        ' through, so an error is reported and the base fallback is used.
        If IsNothing(startLine.PreviousLogicalLine) Then
            ErrorFixingCompilerError("Cannot find variable definition for " & VarName() & " in CompilerErrorCS0165. ")
            Return MyBase.FixLine
        End If

        Do
            ' The backward scan stops at a named aggregate line, which keeps the search within the
            ' enclosing member.
            If startLine.IsNamedAggregateLogicalLine Then
                Exit Do
            End If

            If startLine.IsVariableDeclarationLine Then
                declaration = DirectCast(startLine, VariableDeclarationLine)

                Dim def As VariableDefinition
                For Each def In declaration.Definitions.Contents
                    If DirectCast(def.Name, IdentifierToken).Value.ToUpper = VarName.ToUpper Then
                        Dim oldText As String
                        oldText = startLine.TargetLineText.Trim
                        def.CreateDefaultValue()
                        startLine.ReconvertLogicalLine()
                        Fixed = True
                        InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, startLine.File.Id, startLine.Project.Id, startLine.TargetLineNbr, oldText, startLine.TargetLineText.Trim, startLine.OriginalLineNumber, startLine.PhysicalLine.Text.Trim)
                        Return MyBase.FixLine
                    End If
                Next
            End If

            ' When the logical chain ends, the search hops to the logical line of the target line
            ' before this line's first target line. Any exception there, such as a missing line,
            ' ends the search.
            If IsNothing(startLine.PreviousLogicalLine) Then
                Try
                    target = startLine.TargetLines()(0)
                    startLine = target.PreviousTargetLine.LogicalLine
                Catch
                    startLine = Nothing
                End Try
            Else
                startLine = startLine.PreviousLogicalLine
            End If
            If IsNothing(startLine) Then
                Exit Do
            End If
        Loop

        ' After the scan, startLine is where it stopped. If that is a function line and the
        ' variable is returnValue, the function's last target line is checked for a plain
        ' declaration with no initializer.
        If VarName() = "returnValue" AndAlso startLine.IsFunctionLine Then
            'If the function is a simple variableassignmentline then make the returnValue assignmentl line
            Dim f As FunctionLine
            f = DirectCast(startLine, FunctionLine)
            Dim lastl As TargetLine
            lastl = DirectCast(f.TargetLines().Last, TargetLine)

            ' The text must equal the function's target type name plus " returnValue;". Only then
            ' is it replaced with the same declaration initialized from DefaultValueForType.
            If StripWhitespace(lastl.Text) = CType(f.Type, IVBConverterObject).ToTargetLanguage("") & " returnValue;" Then
                Dim oldText As String
                oldText = lastl.Text.Trim()
                lastl.Text = CType(f.Type, IVBConverterObject).ToTargetLanguage("") & " returnValue = " & _
                  DefaultValueForType(CType(f.Type, IVBConverterObject).ToTargetLanguage("")) & ";"

                Fixed = True
                InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, startLine.File.Id, startLine.Project.Id, startLine.TargetLineNbr, oldText, lastl.Text.Trim, startLine.OriginalLineNumber, startLine.PhysicalLine.Text.Trim)
                Return MyBase.FixLine
            End If
        End If

        Return MyBase.FixLine
    End Function

    ''' <summary>
    ''' Takes the word ErrorTextWord numbers as 3 in the compiler message.
    ''' </summary>
    Private Function VarName() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1203"
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

End Class

Public Class CompilerErrorVJS1202
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' A flagged line with no logical line is blanked and counted as fixed. A catch with no
    ''' variable name whose text matches the no-argument form is swapped for the alternate form.
    ''' </summary>
    Public Overrides Function FixLine() As String
        If LogicalLine() Is Nothing Then
            Fixed = True
            Return ""
        End If
        ' The cast requires the logical line to be a CatchLine.
        If DirectCast(LogicalLine(), CatchLine).Name Is Nothing Then
            If LineText().Trim = TargetCatchWithNoArguments Then
                Fixed = True
                Return TargetCatchWithNoArguments2
            End If
        End If
        Return MyBase.FixLine()
    End Function

    Private Function VarName() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1202"
    End Function

End Class

Public Class CompilerErrorVJS1201
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Rules are tried in order: the name "value" gets its first letter's case changed, a glued
    ''' return keyword gets a space, a name followed by a dot gets "()", and anything else becomes a
    ''' getter call.
    ''' </summary>
    Public Overrides Function FixLine() As String

        If Name().ToUpper() = "VALUE" Then
            Dim t2 As String
            ' The name's own characters are skipped with Mid, so only the name is replaced and the
            ' rest after the column is kept.
            t2 = LineBeforeColumn() & ChangeCaseFirstLetter(Name()) & Mid(LineAfterColumn(), Name().Length + 1)
            Fixed = True
            Return t2
        End If

        Dim line As LogicalLine
        line = LogicalLine()
        Dim restOfLineAfterColumn As String
        restOfLineAfterColumn = LineAfterColumn()
        If Not line Is Nothing Then
            If line.IsReturnLine AndAlso Name() Like "return*" Then
                ' Mid from position 7 skips the six letters of "return". So "returnx;" becomes
                ' "return x;". The prefix before the column is dropped here.
                Dim s As String = "return " & Mid(restOfLineAfterColumn.Trim, 7)
                Fixed = True
                Return s
            End If
        End If

        Dim index As Integer
        ' The search includes the dot, so "Foo" only matches when used as "Foo.Bar", and the
        ' result becomes "Foo().Bar".
        index = InStr(restOfLineAfterColumn, Name() & ".")
        If index > 0 Then
            Dim t1 As String
            t1 = LineBeforeColumn() & Left(restOfLineAfterColumn, index + Name().Length - 1)
            t1 &= "()"
            t1 &= Mid(restOfLineAfterColumn, index + Name().Length)
            Fixed = True
            Return t1

        End If

        Dim t As String
        t = LineBeforeColumn()
        Dim m As String
        ' Replace rewrites every occurrence of the name in the rest of the line, not only the
        ' first one.
        m = Replace(LineAfterColumn(), Name(), "get_" & Name() & "()")
        t &= m
        Fixed = True
        Return t

    End Function

    Private Function Name() As String
        Return ErrorTextWord(1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1201"
    End Function

End Class

Public Class CompilerErrorVJS1197
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Rewrites an assignment to a getter call as a setter call. For s = "get_Foo() = 5;",
    ''' equalsPos is 11 and "get_" is found at 1. The "()" search over s gives 8, so get_EndPosition
    ''' is 9. Mid(s,5,4) gives "Foo(", producing "set_Foo(". Mid(s,12,2) gives "5", and ");" closes
    ''' it, for "set_Foo(5);".
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim s As String = LineText.Trim
        Dim set_StartPosition As Integer
        Dim equalsPos As Integer

        equalsPos = SearchTargetLineFor(s, "=")

        If equalsPos = 0 Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        ' Only the text up to and including "=" is searched, so the getter must sit on the left
        ' side of the assignment.
        set_StartPosition = SearchTargetLineBackwordsFor(Left(s, equalsPos), "get_")

        If set_StartPosition = 0 Then
            GoTo Failure
        End If

        Dim get_EndPosition As Integer
        get_EndPosition = SearchTargetLineFor(Mid(s, set_StartPosition), "()") + set_StartPosition

        ' These checks require the getter call to end before the "=". Otherwise the line is left
        ' to the fallback.
        If set_StartPosition = 0 OrElse set_StartPosition > equalsPos OrElse get_EndPosition = set_StartPosition Then
            GoTo Failure
        End If

        If get_EndPosition > equalsPos Then
            GoTo Failure
        End If

        Dim t As String
        t = ""
        If set_StartPosition > 1 Then
            t = Left(s, set_StartPosition - 1)
        End If

        t &= "set_" & Mid(s, set_StartPosition + 4, get_EndPosition - set_StartPosition - 4).Trim

        ' The length s.Length-equalsPos-1 leaves out the last character of the line. That assumes
        ' the line ends with a single terminator, which ");" then replaces.
        t &= Mid(s, equalsPos + 1, s.Length - equalsPos - 1).Trim & ");"

        Fixed = True
        Return t

Failure:
        Fixed = False
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1197"
    End Function

End Class

Public Class CompilerErrorVJS1185
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The type named in the error text is qualified with each import's type name in turn. The
    ''' first qualified name that resolves is kept and the line is reconverted. If none resolves,
    ''' the token's original value is restored.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim l As LogicalLine
        l = LogicalLine()

        Dim it As IdentifierReferenceToken
        Dim t As Token

        If l Is Nothing Then
            Return MyBase.FixLine()
        End If

        For Each t In l.Tokens.Contents
            ' Only the first token that matches the type name case-insensitively and is an
            ' identifier reference is used.
            If t.Value.ToUpper = Type.ToUpper Then
                If t.IsIdentifierReferenceToken Then
                    it = DirectCast(t, IdentifierReferenceToken)
                    Exit For
                End If
            End If
        Next
        If it Is Nothing Then
            Return MyBase.FixLine()
        End If

        Dim v As String
        v = DirectCast(it, IdentifierToken).Value
        Dim importDef As ImportDefinition

        For Each importDef In LogicalLine().File.ImportDefinitions.Contents
            DirectCast(it, IdentifierToken).Value = importDef.TypeNameString & "." & v
            it.ResolveIdentifier(True)
            If Not it.Definition Is Nothing Then
                l.ReconvertLogicalLine()
                Fixed = True
                Return MyBase.FixLine()
            End If
        Next
        DirectCast(it, IdentifierToken).Value = v
        Fixed = False
        Return MyBase.FixLine()
    End Function

    Private Function Type() As String
        Return ErrorTextWord(1)
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1185"
    End Function

End Class

Public Class CompilerErrorVJS1182
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Splits a dotted type after "new" into a chain of nested constructions. For "new A.B(x);",
    ''' IdentifierStartingAt returning "A.B" gives " new A(). new B(x);". A name without a dot falls
    ''' back.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim s As String
        s = LineAfterColumn
        s = s.Trim()
        If Not s Like "new *" Then
            Fixed = False
            Return MyBase.FixLine
        End If

        Dim ident As String
        ident = IdentifierStartingAt(Mid(s, 5))
        Dim rest As String
        ' The offset of 5 skips the four characters of "new " plus the identifier itself, so rest
        ' starts at the argument list.
        rest = Mid(s, ident.Length + 5)

        Dim tr As String()
        tr = Split(ident, ".")
        If UBound(tr) = 0 Then
            Fixed = False
            Return MyBase.FixLine
        End If
        Dim t As String
        t = LineBeforeColumn() & " new " & tr(0) & "()"
        Dim i As Integer
        ' Every part except the last gets an empty constructor call. The last part keeps the
        ' original arguments through rest.
        For i = 1 To UBound(tr) - 1
            t &= ". new " & tr(i) & "()"
        Next
        t &= ". new " & tr(UBound(tr))
        t &= rest
        Fixed = True
        Return t
    End Function

    Private Function Identifier() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1182"
    End Function

End Class

Public Class CompilerErrorVJS1170
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The abstract modifier is inserted at the error column, and the rest of the line is left
    ''' unchanged.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim t As String
        t = LineBeforeColumn() & " abstract " & LineAfterColumn()
        Fixed = True
        Return t
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1170"
    End Function

End Class

Public NotInheritable Class CompilerErrorVJS1161
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Stub target lines are replaced by their own compiler-error comment. Otherwise the first
    ''' occurrence of the class name from the error text is replaced with a corrected form.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim s As String
        s = LineText()
        Dim target As TargetLine
        With Me
            target = .TargetLine
        End With
        If Not target Is Nothing Then
            If target.IsStub Then
                Fixed = True
                Return target.CommentForCompilerError
            End If
        End If

        Dim index As Integer
        index = 0

        index = InStr(s, ClassName())
        If index > 0 Then
            Dim t As String
            t = Left(s, index - 1)
            t &= FixClassName()
            t &= Mid(s, index + ClassName().Length)
            Fixed = True
            Return t
        End If

        Fixed = False
        Return MyBase.FixLine()
    End Function

    ''' <summary>
    ''' A lower-case first letter takes priority, and its case is changed. Otherwise a dotted name
    ''' loses everything up to its first dot, so "A.B.C" becomes "B.C".
    ''' </summary>
    Private Function FixClassName() As String
        If Char.IsLower(ClassName().ToCharArray()(0)) Then
            Return ChangeCaseFirstLetter(ClassName())
        End If

        Dim index As Integer
        index = InStr(ClassName(), ".")
        If index > 0 Then
            Return Mid(ClassName(), index + 1)
        End If

        Return ClassName()
    End Function

    Private Function ClassName() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1161"
    End Function

End Class

Public Class CompilerErrorVJS1119
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The expected character is taken from the error text. Only ")" and ";" have rules here, and
    ''' every other case falls back.
    ''' </summary>
    Public Overrides Function FixLine() As String

        Dim rightText As String, leftText As String
        leftText = LineBeforeColumn()
        rightText = LineAfterColumn()

        Select Case ExpectedChar()
            Case ")"
                ' A stray "&" before the closing parenthesis is removed: "f(x&)" becomes "f(x)".
                If leftText Like "*&)" Then
                    Fixed = True
                    Return Left(leftText, leftText.Length - 2) & ")" & rightText
                End If

                'Application.StartupPath[0] + "/" gives an error on character ")" at the "]"
                Dim line As String
                line = LineText()
                If Mid(line, Column(), 1) = "]" Then
                    Dim newTop As String
                    newTop = Left(line, Column() - 1) & ")" & Right(line, line.Length - Column())
                    Fixed = True
                    Return newTop
                End If

                Fixed = True
                ' If exactly one character precedes the semicolon, ")" goes after that character,
                ' so "x;" becomes "x);". Otherwise ")" is inserted at the column.
                If rightText Like "?;" Then
                    Return leftText & Left(rightText, 1) & ");"
                Else
                    Return leftText & ")" & rightText
                End If
            Case ";"
                ' This case drops the last character of the left text, then the first and last
                ' three characters of the right text, and ends with ";".
                If leftText.Trim Like "*(" AndAlso
                  rightText.Trim Like "*()();" Then
                    Dim t As String
                    t = Left(leftText, leftText.Length - 1) & Mid(rightText, 2, rightText.Length - 4) & ";"
                    Fixed = True
                    Return t
                End If
        End Select

        Fixed = False
        Return MyBase.FixLine()
    End Function

    Private Function ExpectedChar() As String
        ' Word 0 of the error text, with its quote marks removed.
        Return Replace(ErrorTextWord(0), """", "")
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1119"
    End Function

End Class

Public Class CompilerErrorVJS1118
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' An unexpected end of file gets a closing brace. Other rules are chosen by the quoted word in
    ''' the error message, and each one checks the text around the column before rewriting.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim s As String, l As String, r As String
        s = ""
        r = LineAfterColumn()
        l = LineBeforeColumn()

        If ErrorText.Trim = "Unexpected end of file" Then
            Fixed = True
            Return LineText() & "}"
        End If

        Select Case Identifier().ToUpper
            Case "TO"
                ' A "to" token is passed straight to the fallback, without changing Fixed.
                Return MyBase.FixLine
            Case """)"""
                If r Like ")*" Then
                    s = l & Mid(r, 2)
                    Fixed = True
                    Return s
                End If
            Case ")"
                If r Like "() *" Then
                    ' Mid from 4 removes the "() " that starts the right text.
                    s = l & Mid(r, 4)
                    Fixed = True
                    Return s
                End If
            Case """;""", ";"
                If r = ");" Then
                    s = l & ")" & r
                    Fixed = True
                    Return s
                End If
            Case "INT"
                If l Like "*int" AndAlso _
                    r Like ".*" Then
                    ' Three characters are dropped, so "int.MaxValue" becomes
                    ' "System.Int32.MaxValue".
                    s = Left(l, l.Length - 3) & "System.Int32" & r
                    Fixed = True
                    Return s
                End If
            Case "TOSTRING"
                If r.ToUpper Like ".TOSTRING()*" Then
                    Dim l2 As Integer
                    l2 = IdentifierLengthBackwords(l)
                    ' Mid from 12 skips the eleven characters of ".ToString()". The identifier
                    ' ending the left text is wrapped, so "x.ToString();" becomes
                    ' "System.Convert.ToString(x);".
                    s = Left(l, l.Length - l2) & "System.Convert.ToString(" & Right(l, l2) & ")" & Mid(r, 12)
                    Fixed = True
                    Return s
                End If

            Case "ELSE"
                Dim current As TargetLine
                current = TargetLine
                If Not current Is Nothing Then
                    Dim nextTL As TargetLine
                    nextTL = current.NextTargetLine
                    If Not nextTL Is Nothing Then
                        ' When the current target line and the next one have the same text, the
                        ' current line is replaced by a closing brace.
                        If current.Text.Trim = nextTL.Text.Trim Then
                            Fixed = True
                            Return "}"
                        End If
                    End If
                End If
        End Select

        Fixed = False
        Return MyBase.FixLine()
    End Function

    Private Function Identifier() As String 'First quoted word in error
        Try
            Dim tr() As String
            ' The text between the first pair of double quotes is returned. If the message has no
            ' quote, tr(1) is out of range and the handler falls back to word 1.
            tr = Split(ErrorText, """")
            Return tr(1)
        Catch ex As Exception
            HandleException(ex)
            Return ErrorTextWord(1)
        End Try
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1118"
    End Function

End Class

Public Class CompilerErrorVJS1078
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' Only "@" is handled, and it is removed by skipping the first character after the column.
        If InvalidChar() = "@" Then
            Dim t As String
            t = LineBeforeColumn() & Mid(LineAfterColumn, 2)
            Fixed = True
            Return t
        End If
        Return MyBase.FixLine()
    End Function

    Private Function InvalidChar() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1078"
    End Function

End Class
