' Proposes rewrites of one line of converted J# source that raised error VJS1223, a member that
' cannot be found with the given arguments. FixLine tries a fixed order of strategies, each
' reading the member name and type from the error text and the text before and after the error
' column. A strategy that succeeds sets Fixed and returns the rewritten line directly. Other
' strategies only register alternative lines through AddAvailableLine. If nothing applies, the
' logical line is reconverted once, or the base class fix is used.
Imports System.CodeDom.Compiler

Public Class CompilerErrorVJS1223
    Inherits CompilerError

    ''' <summary>
    ''' Shared by every instance and keyed by file name concatenated with line number, so each
    ''' logical line is reconverted at most once. It is not created here, so it must be assigned
    ''' before ReconvertLogicalLine runs.
    ''' </summary>
    Shared Public LinesReconverted As Hashtable

    Private reconvertLine As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Order matters: the well-known cases run first, then alternative lines are registered, then
    ''' the direct fixes run in turn, and the first success wins. Reconversion runs before the
    ''' argument casts, so a line is reconverted before any cast is tried on it.
    ''' </summary>
    Public Overrides Function FixLine() As String

        Dim afterColumn As String = LineAfterColumn()
        Dim beforeColumn As String = LineBeforeColumn()

        Dim newLine As String
        Dim newLine2 As String
        newLine = FixWellKnownCases()
        If Fixed Then
            Return newLine
        End If

        RemoveParenAfterNameAsOption()

        ' Offers an indexer rewrite for a getter called with an int argument. With afterColumn
        ' "a.get_Foo(i)", loc is 3 and Left takes 10 characters, "a.get_Foo(". The offered line is
        ' "a.get_Foo().get_Item(i)".
        If InStr(ErrorTextWord(3), "(int)") > 0 AndAlso Name() Like "get_*" Then
            Dim loc As Integer = InStr(afterColumn, Name)
            If loc > 0 Then
                newLine = beforeColumn & Left(afterColumn, loc + Len(Name)) & ").get_Item(" & Mid(afterColumn, loc + 1 + Len(Name))
                AddAvailableLine(String.Copy(newLine))
            End If
        End If
        RemoveGetAsOption()

        ' Each Fix function reports success through its Boolean result and passes the rewritten
        ' line back through newLine.
        If FixParenBracket(newLine) Then Return newLine
        If FixArrayListParen(newLine) Then Return newLine
        If FixConstants(newLine) Then Return newLine
        If FixSetDecimalShort(newLine) Then Return newLine

        ' After reconversion the base fix runs on the reconverted line, and this class's own cast
        ' strategies are skipped.
        If ReconvertLogicalLine() Then Return MyBase.FixLine()

        FixOmittedGet(newLine)


        ' newLine2 receives the output here, while newLine keeps whatever FixOmittedGet produced
        ' until CastUncastSystemTypes overwrites it.
        If CastObjectArguments(newLine2) Then Return newLine2
        If CastUncastSystemTypes(newLine) Then Return newLine

        Return MyBase.FixLine()

    End Function

    ''' <summary>
    ''' Wraps in System.Convert.ToString every argument whose declared parameter type is
    ''' System.Object. It applies only when the call's argument count equals the definition's count.
    ''' The line is rebuilt from the text up to the opening parenthesis, then the new argument list,
    ''' then everything after the matching right parenthesis.
    ''' </summary>
    Private Function CastObjectArguments(ByRef newLine As String) As Boolean
        Try
            ' Find the function call
            Dim loc As Integer = InStr(LineAfterColumn(), Name)
            If loc = 0 Then
                Return False
            End If

            Dim leftParenLoc As Integer = loc - 1 + InStr(Mid(LineAfterColumn(), loc), "(")
            Dim rightParenLoc As Integer = FindMatchingRightParen(LineAfterColumn(), leftParenLoc)

            Dim id As IdentifierReferenceToken = IdentifierReferenceToken()
            If id Is Nothing Then
                Return False
            End If
            If id.Definition Is Nothing Then
                Return False
            End If
            Dim oldArgumentsList As ArgumentDefinitionCollection = id.Definition.Arguments()
            If oldArgumentsList Is Nothing Then
                Return False
            End If

            Dim args() As String = Arguments(Mid(LineAfterColumn(), loc))
            ' Arguments are paired with parameters by position, so counts that differ would
            ' misalign the pairing.
            If args.Length <> oldArgumentsList.Length Then
                Return False
            End If

            ' Now rebuild the arguments to allow for our object change
            Dim newArguments(args.Length) As String
            System.Array.Copy(args, newArguments, args.Length)

            Dim i As Integer = 0
            Dim newArg As ArgumentDefinition
            newLine = LineBeforeColumn() & Left(LineAfterColumn(), leftParenLoc)
            Dim neededFixing As Boolean = False
            For Each newArg In oldArgumentsList.Contents
                Dim argType As IIdentifierDefinition = newArg.Type
                If Not argType Is Nothing Then
                    If argType.FullName = "System.Object" Then
                        newArguments(i) = "System.Convert.ToString(" & args(i) & ")"
                        neededFixing = True
                    End If
                End If
                If i > 0 Then
                    newLine &= ", "
                End If
                newLine &= newArguments(i)
                i += 1
            Next

            ' When no parameter is Object, newLine holds a partial line, but returning False keeps
            ' FixLine from using it.
            If Not neededFixing Then
                Return False
            End If

            ' finish the new line with all after the end of the function call
            newLine &= Mid(LineAfterColumn(), rightParenLoc + 1)
            Fixed = True
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets ConvertTypesDuringConversion only for the duration of the reconversion, and resets it
    ''' in the handler so an exception cannot leave it on. A line already recorded in
    ''' LinesReconverted returns False, which stops repeated reconversion of the same line.
    ''' </summary>
    Private Function ReconvertLogicalLine() As Boolean
        Try
            Dim LL As LogicalLine = LogicalLine()
            If LL IsNot Nothing AndAlso Not LinesReconverted.ContainsKey(LL.File.FileName & LL.LineNumber) Then
                ConvertTypesDuringConversion = True
                LinesReconverted.Add(LL.File.FileName & LL.LineNumber, Nothing)
                LL.ReconvertLogicalLine()
                Fixed = True
                ConvertTypesDuringConversion = False
                Return True
            End If
            Return False
        Catch ex As Exception
            ConvertTypesDuringConversion = False
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The "GET_GET_*" exclusion leaves doubled prefixes to FixWellKnownCases. The replacement
    ''' itself is case-sensitive, so only a lowercase "get_" is removed from the name.
    ''' </summary>
    Private Sub RemoveGetAsOption()
        If Name().ToUpper Like "GET_*" AndAlso Not (Name().ToUpper Like "GET_GET_*") Then
            Dim newLine As String = LineBeforeColumn() & TargetLineReplace(LineAfterColumn(), Name(), Replace(Name(), "get_", ""))
            AddAvailableLine(newLine)
        End If
    End Sub

    ''' <summary>
    ''' Offers the call without empty parentheses, but not when the whole line is just the call.
    ''' With afterColumn "a.getX().b" and Name "getX", loc is 3. Left keeps "a.getX" and Mid resumes
    ''' at ".b", giving "a.getX.b".
    ''' </summary>
    Private Sub RemoveParenAfterNameAsOption()
        Try
            Dim afterColumn As String = LineAfterColumn()
            Dim beforeColumn As String = LineBeforeColumn()
            Dim loc As Integer = InStr(afterColumn, Name & "()")
            If loc > 0 AndAlso LineText.Trim <> Name & "();" Then
                Dim newLine As String = beforeColumn & Left(afterColumn, loc + Name.Length - 1) & Mid(afterColumn, loc + Name.Length + 2)
                AddAvailableLine(newLine)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns an indexed property call such as "x.items()[i]" into "x.get_items(i)". startLoc points
    ''' at the "[" and the bracketed text becomes the getter's argument.
    ''' </summary>
    Private Function FixParenBracket(ByRef newLine As String) As Boolean
        Try
            Dim lineAfter As String = LineAfterColumn()
            Dim loc As Integer = SearchTargetLineFor(lineAfter, Name() & "()" & "[")
            If loc > 0 Then
                Dim startLoc As Integer = loc + Name.Length + 2
                Dim endLoc As Integer = ModMain.FindMatchingRightBracket(lineAfter, startLoc)
                newLine = LineBeforeColumn() & Left(lineAfter, loc - 1) & "get_" & Name() & "(" & Mid(lineAfter, startLoc + 1, endLoc - startLoc) & ")" & Mid(lineAfter, endLoc + 2)
                Fixed = True
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies only when the referenced identifier's declared type name ends in ArrayList. It
    ''' inserts ".get_Item" between the name and its parenthesis, so "list(i)" becomes
    ''' "list.get_Item(i)".
    ''' </summary>
    Private Function FixArrayListParen(ByRef newLine As String) As Boolean
        Try
            Dim lineAfter As String = LineAfterColumn()
            Dim id As IdentifierReferenceToken = Me.IdentifierReferenceToken
            If id Is Nothing Then GoTo DoBaseFix
            If id.Definition Is Nothing Then GoTo DoBaseFix
            If id.Definition.Type Is Nothing Then GoTo DoBaseFix
            Dim typeName As String = id.Definition.Type.FullName
            If typeName Like "*ArrayList" Then
                Dim loc As Integer = InStr(LineAfterColumn, Name() & "(")
                If loc > 0 Then
                    newLine = LineBeforeColumn()
                    If loc > 1 Then
                        newLine &= Left(lineAfter, loc - 1)
                    End If
                    newLine &= Mid(lineAfter, loc, Name.Length()) & ".get_Item" & Mid(lineAfter, loc + Name.Length())
                    Fixed = True
                    Return True
                End If
            End If
DoBaseFix:
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Qualifies a "vb" constant of a *Constants type with Microsoft.VisualBasic and drops empty
    ''' parentheses that follow it. For example, "Constants.vbCrLf()+x" has a target of length 16,
    ''' so Mid resumes at 19 and yields "Microsoft.VisualBasic.Constants.vbCrLf+x".
    ''' </summary>
    Private Function FixConstants(ByRef newLine As String) As Boolean
        Try
            Dim lineAfter As String = LineAfterColumn()
            If Name() Like "vb*" AndAlso Type() Like "*Constants" Then
                Dim target As String = "Constants." & Name()
                Dim loc As Integer = InStr(lineAfter, target)
                If loc > 0 Then
                    newLine = LineBeforeColumn()
                    If loc > 1 Then
                        newLine &= Left(lineAfter, loc - 1)
                    End If
                    Dim restOf As String = Mid(lineAfter, loc)
                    If restOf Like target & "()*" Then
                        If restOf.Length > target.Length + 2 Then
                            restOf = target & Mid(restOf, target.Length + 3)
                        Else
                            restOf = target
                        End If
                    End If
                    newLine &= "Microsoft.VisualBasic." & restOf
                    Fixed = True
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles a single-argument setter in an assignment line whose first token is declared Decimal
    ''' or Int16. The argument is wrapped in Convert.ToDecimal or cast to short, so
    ''' "x.set_Amount(5);" becomes "x.set_Amount(System.Convert.ToDecimal(5));". Any exception
    ''' yields False without calling HandleException.
    ''' </summary>
    Private Function FixSetDecimalShort(ByRef newLine As String) As Boolean
        Try
            Dim lineAfter As String = LineAfterColumn()
            If LogicalLine.IsAssignmentLine AndAlso Name() Like "set_*" AndAlso CountArguments(lineAfter) = 1 Then
                Dim typeName As String = CType(LogicalLine.FirstLogicalToken, IdentifierReferenceToken).Definition.Type.Type.FullName
                Select Case typeName
                    Case "System.Decimal"
                        newLine = LineBeforeColumn() & Left(lineAfter, InStr(lineAfter, "(")) & "System.Convert.ToDecimal(" & Argument(lineAfter, 1) & "));"
                        Fixed = True
                        Return True
                    Case "System.Int16"
                        newLine = LineBeforeColumn() & Left(lineAfter, InStr(lineAfter, "(")) & CastTo(Argument(lineAfter, 1), "short") & ");"
                        Fixed = True
                        Return True
                End Select
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Works on the whole LineText rather than the column split and only registers alternatives.
    ''' For "a.Count(0)", loc is 2 and the first offer is "a.get_Count(0)". Mid at 12 is "(0)", so
    ''' the second offer is "a.get_Count().get_Item(0)".
    ''' </summary>
    Private Sub FixOmittedGet(ByRef newLine As String)
        Dim loc = InStr(LineText, "." & Name() & "(")
        If loc > 0 AndAlso Not Name() Like "get_*" AndAlso Not Name() Like "set_*" Then
            newLine = Left(LineText, loc) & "get_" & Mid(LineText, loc + 1)
            Dim newLine2 As String = Left(newLine, newLine.Length)
            AddAvailableLine(newLine2)
            If Not Mid(newLine, loc + 5 + Name.Length) Like "().get_Item()*" Then
                newLine2 = Left(newLine, loc + 4 + Name.Length) & "().get_Item" & Mid(newLine, loc + 5 + Name.Length)
                AddAvailableLine(newLine2)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each pattern matched here sets Fixed and returns the full line. When nothing matches it
    ''' returns an empty string with Fixed untouched, so callers must test Fixed rather than the
    ''' string.
    ''' </summary>
    Private Function FixWellKnownCases() As String
        Try
            Dim i As Integer

            If Name().ToUpper = "BEGININVOKE" Then
                Dim result = LineBeforeColumn() & TargetLineReplace(LineAfterColumn(), "BeginInvoke(null, null)", "invoke()")
                Fixed = True
                Return result
            End If
            If Name().ToUpper Like "GET_GET_*" Then
                Dim result = LineBeforeColumn() & TargetLineReplace(LineAfterColumn(), "get_get_", "get_")
                Fixed = True
                Return result
            End If
            ' Handles a doubled prefix without the second underscore, such as "get_getX". Dropping
            ' the four characters after position i - 1 removes one "get_" and leaves "getX".
            If Name().ToUpper Like "GET_GET*" Then
                i = SearchTargetLineFor(LineAfterColumn.ToUpper(), "GET_GET")
                If i > 0 Then
                    Dim result = LineBeforeColumn() & Left(LineAfterColumn, i - 1) & Mid(LineAfterColumn(), i + 4)
                    Fixed = True
                    Return result
                End If
            End If
            If Name().ToUpper Like "GET_ITEMITEM*" Then
                Dim result = LineBeforeColumn() & TargetLineReplace(LineAfterColumn(), "get_ItemItem", "get_Item")
                Fixed = True
                Return result
            End If


            If Name().ToUpper Like "SET_ITEMITEM*" Then
                Dim result = LineBeforeColumn() & TargetLineReplace(LineAfterColumn(), "set_ItemItem", "set_Item")
                Fixed = True
                Return result
            End If

            ' Wraps a single char argument of Split in an array initializer, so "s.Split(',')"
            ' becomes "s.Split(new char[] {','})". Position loc + 6 is the opening parenthesis.
            If ErrorText().Trim = "Cannot find method 'Split(char)' in 'String'" Then
                Dim loc As Integer = InStr(LineAfterColumn(), ".Split(")
                If loc > 0 Then
                    Dim lac As String = LineAfterColumn()
                    Dim result = LineBeforeColumn() & Left(lac, loc + 6) & "new char[] {" & _
                    Mid(lac, loc + 7, FindMatchingRightParen(lac, (loc + 6)) - (loc + 6)) & "}" & Mid(lac, FindMatchingRightParen(lac, (loc + 6)) + 1)
                    Fixed = True
                    Return result
                End If
            End If

            ' For a five-argument Recordset.Open whose third argument is -1, the first two
            ' arguments are cast to TargetObjectClass. The cursor and lock arguments become the
            ' Unspecified enum members. A first argument already starting with "(Object)" is left
            ' alone so the cast is not applied twice.
            If LastErrorTextWord = "ADODB.Recordset" AndAlso Name() = "Open" Then
                If CountArguments(LineAfterColumn) = 5 Then
                    Dim loc As Integer = InStr(LineAfterColumn(), Name)
                    Dim leftParenLoc As Integer = loc - 1 + InStr(Mid(LineAfterColumn(), loc), "(")
                    Dim rightParenLoc As Integer = FindMatchingRightParen(LineAfterColumn(), leftParenLoc)
                    If loc <> 0 Then
                        Dim args() As String = Arguments(Mid(LineAfterColumn(), loc))
                        If args(2).Trim = "-1" AndAlso args(3).Trim <> "-1 " Then
                            If Not args(0) Like "(Object)*" Then
                                args(0) = CastTo(args(0), TargetObjectClass)
                                args(1) = CastTo(args(1), TargetObjectClass)
                                args(2) = "ADODB.CursorTypeEnum.adOpenUnspecified"
                                args(3) = "ADODB.LockTypeEnum.adLockUnspecified"
                                Dim newLine As String = LineBeforeColumn() & Left(LineAfterColumn, leftParenLoc) & args(0) & ", " & args(1) & ", " & _
                                args(2) & ", " & args(3) & ", " & args(4) & Mid(LineAfterColumn(), rightParenLoc + 1)
                                Fixed = True
                                Return newLine
                            End If
                        End If

                    End If
                End If
            End If

            ' Casts the compare argument of InStr to CompareMethod. With four arguments the fourth
            ' is cast and folded into args(2), so the rebuilt text still lists all four.
            If LastErrorTextWord = "Microsoft.VisualBasic.Strings" AndAlso Name() = "InStr" Then
                Dim loc As Integer = InStr(LineAfterColumn(), Name)
                Dim leftParenLoc As Integer = loc - 1 + InStr(Mid(LineAfterColumn(), loc), "(")
                Dim rightParenLoc As Integer = FindMatchingRightParen(LineAfterColumn(), leftParenLoc - 1)
                If loc <> 0 Then
                    Dim args() As String = Arguments(Mid(LineAfterColumn(), loc))
                    If args.Length = 4 Then
                        args(3) = CastTo(args(3), "Microsoft.VisualBasic.CompareMethod")
                        args(2) &= ", " & args(3)
                    Else
                        args(2) = CastTo(args(2), "Microsoft.VisualBasic.CompareMethod")
                    End If
                    Dim newLine As String = LineBeforeColumn() & Left(LineAfterColumn, leftParenLoc) & args(0) & ", " & args(1) & ", " & _
                    args(2) & Mid(LineAfterColumn(), rightParenLoc + 1)
                    Fixed = True
                    Return newLine
                End If
            End If

            ' Needs at least six Replace arguments. A sixth argument starting with "(" is taken as
            ' already cast and skipped. Only six arguments are written back.
            If LastErrorTextWord = "Microsoft.VisualBasic.Strings" AndAlso Name() = "Replace" Then
                Dim loc As Integer = InStr(LineAfterColumn(), Name)
                Dim leftParenLoc As Integer = loc - 1 + InStr(Mid(LineAfterColumn(), loc), "(")
                Dim rightParenLoc As Integer = FindMatchingRightParen(LineAfterColumn(), leftParenLoc - 1)
                If loc <> 0 Then
                    Dim args() As String = Arguments(Mid(LineAfterColumn(), loc))
                    If args.Length < 6 Then GoTo DoBaseFix
                    If args(5).Trim Like "(*" Then GoTo DoBaseFix
                    args(5) = CastTo(args(5), "Microsoft.VisualBasic.CompareMethod")
                    Dim newLine As String = LineBeforeColumn() & Left(LineAfterColumn, leftParenLoc) & args(0) & ", " & args(1) & ", " & _
                    args(2) & ", " & args(3) & ", " & args(4) & ", " & args(5) & Mid(LineAfterColumn(), rightParenLoc + 1)
                    Fixed = True
                    Return newLine
                End If
            End If
DoBaseFix:
            Return ""

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Hashtable enumeration order is unspecified, so the type tried first is not the insertion
    ''' order. Every cast is attempted before any uncast, and the first attempt that sets Fixed
    ''' wins.
    ''' </summary>
    Private Function CastUncastSystemTypes(ByRef newLine As String) As Boolean
        Try
            Dim types As New Hashtable
            With types
                .Add("ubyte", "System.Byte")
                .Add("int", "System.Int32")
                .Add("long", "System.Int64")
                .Add("short", "System.Int16")
                .Add("double", "System.Double")
                .Add("decimal", "System.Decimal")
            End With
            Dim key As String
            For Each key In types.Keys
                newLine = CastArgument(key, types(key))
                If Fixed Then Return True
            Next
            For Each key In types.Keys
                newLine = UncastArgument(types(key))
                If Fixed Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Scans error words from index 3 up to "in", which ends the signature in the error text. The
    ''' first scanned word maps to argIndex 1, so argIndex is a 1-based argument position. The
    ''' matching argument expression is wrapped in a cast to toType, and the rest of the line is
    ''' kept.
    ''' </summary>
    Private Function CastArgument(ByVal fromType As String, ByVal toType As String) As String
        Dim newLine As String = ""
        If InStr(ErrorText, fromType) <= 0 Then GoTo DoBaseFix
        Dim i As Integer = 3
        Do While ErrorTextWord(i) <> "in" AndAlso ErrorTextWord(i) <> ""
            If InStr(ErrorTextWord(i), fromType) > 0 Then
                Dim argIndex As Integer = i - 2
                Dim loc As Integer = SearchTargetLineFor(LineAfterColumn, Name)
                If loc = 0 Then loc = 1
                newLine = LineBeforeColumn()
                Dim lac As String
                If loc > 1 Then
                    newLine &= Left(LineAfterColumn, loc - 1)
                    lac = Mid(LineAfterColumn(), loc)
                Else
                    lac &= LineAfterColumn()
                End If
                loc = ArgumentPos(lac, argIndex)
                If loc > 0 Then
                    newLine &= Left(lac, loc - 1)
                    Dim argExpr As String = ExpressionStartingAt(Mid(lac, loc))
                    newLine &= CastTo(argExpr, toType)
                    newLine &= Mid(lac, loc + argExpr.Length)
                    Fixed = True
                    Return newLine
                End If

            End If
            i += 1
        Loop
' Resets Fixed and returns the unchanged line, so CastUncastSystemTypes moves on to the next type.
DoBaseFix:
        Fixed = False
        Return LineText()
    End Function
    ''' <summary>
    ''' Mirrors CastArgument but removes an existing "(typeName)" prefix from the matching argument.
    ''' Redundant parentheses are then cleaned up, and Fixed is reset when nothing is removed.
    ''' </summary>
    Private Function UncastArgument(ByVal typeName As String) As String
        Dim newLine As String = ""
        If InStr(ErrorText, typeName) <= 0 Then GoTo DoBaseFix
        Dim i As Integer = 3
        Do While ErrorTextWord(i) <> "in" AndAlso ErrorTextWord(i) <> ""
            If InStr(ErrorTextWord(i), typeName) > 0 Then
                Dim argIndex As Integer = i - 2
                Dim loc As Integer = SearchTargetLineFor(LineAfterColumn, Name)
                If loc = 0 Then loc = 1
                newLine = LineBeforeColumn()
                Dim lac As String
                If loc > 1 Then
                    newLine &= Left(LineAfterColumn, loc - 1)
                    lac = Mid(LineAfterColumn(), loc)
                Else
                    lac &= LineAfterColumn()
                End If
                loc = ArgumentPos(lac, argIndex)
                If loc > 0 AndAlso Mid(lac, loc) Like "(" & typeName & ")*" Then
                    newLine &= Left(lac, loc - 1) & Mid(lac, loc + typeName.Length + 2).Trim
                    newLine = RemoveRedundantParenthesis(newLine)
                    Fixed = True
                    Return newLine
                End If

            End If
            i += 1
        Loop
DoBaseFix:
        Fixed = False
        Return LineText()
    End Function
    ''' <summary>
    ''' Returns the first token in the logical line that is an identifier reference whose text
    ''' equals Name, ignoring case.
    ''' </summary>
    Private Function IdentifierReferenceToken() As IdentifierReferenceToken
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing Then Return Nothing
        Dim tok As Token
        For Each tok In ll.Tokens.Contents
            If tok.IsIdentifierReferenceToken AndAlso tok.Value.ToUpper = Name.ToUpper Then
                Return tok
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The method name comes from error word 3 and the owning type from word 5. FixConstants relies
    ''' on that split between name and type.
    ''' </summary>
    Private Function Name() As String
        Return IdentifierStartingAt(ErrorTextWord(3))
    End Function

    Private Function Type() As String
        Return IdentifierStartingAt(ErrorTextWord(5))
    End Function

    ''' <summary>
    ''' Returns the reconvertLine flag.
    ''' </summary>
    Protected Overrides Function ForceFix() As Boolean
        If reconvertLine Then Return True
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1223"
    End Function
End Class
