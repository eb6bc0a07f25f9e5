' Recognizes source lines that contain an assignment operator and turns them into target-language
' statements. Match screens undefined lines. Parse splits the tokens at the first assignment
' operator into left and right collections and flags function-name, property-name and Mid
' assignments. ToTargetLanguage tries, in order, J# accessor rewrites, Mid via
' StringType.MidStmtStr, parameterized property setters and ++/--, then falls back to "left op
' right;". Parse must run before any rendering, because every renderer reads LeftSideTokens,
' RightSideTokens and AssignmentToken.
Imports System.Text.RegularExpressions

'''<summary>
'''More complete than a statement line.  This is a line in the code
'''with a = sign in it (generally).
'''</summary>
'''<remarks></remarks>
Public NotInheritable Class AssignmentLine
    Inherits NonAggregateLogicalLine

    Private m_LeftSideTokens As AssignmentLeftSideTokenCollection
    Private m_RightSideTokens As AssignmentRightSideTokenCollection
    Private m_AssignmentToken As AssignmentToken
    ''' <summary>
    ''' Extra lines appended after the statement by ToTargetLanguage. The EventHandlerLines property
    ''' creates the list on first access, so callers can add to it without checking for Nothing.
    ''' </summary>
    Private m_EventHandlerLines As ArrayList
    ''' <summary>
    ''' Set by Parse when the whole left side is the enclosing Property Get's name.
    ''' InsertVBCodeProblems reads it to report the line.
    ''' </summary>
    Private m_IsPropertyNameAssignment As Boolean
    ''' <summary>
    ''' Set by Parse when the whole left side is the enclosing function's name. It is reported the
    ''' same way as the property flag.
    ''' </summary>
    Private m_IsFunctionNameAssignment As Boolean

    Public Sub New()
        'do nothing
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsAssignmentLine() As Boolean
        Return True
    End Function

    Public Property IsPropertyNameAssignment() As Boolean
        Get
            Return m_IsPropertyNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsPropertyNameAssignment = Value
        End Set
    End Property

    Public Property IsFunctionNameAssignment() As Boolean
        Get
            Return m_IsFunctionNameAssignment
        End Get
        Set(ByVal Value As Boolean)
            m_IsFunctionNameAssignment = Value
        End Set
    End Property

    Public ReadOnly Property EventHandlerLines() As ArrayList
        Get
            If m_EventHandlerLines Is Nothing Then
                m_EventHandlerLines = New ArrayList
            End If
            Return m_EventHandlerLines
        End Get
    End Property
    Public Property LeftSideTokens() As AssignmentLeftSideTokenCollection
        Get
            Return m_LeftSideTokens
        End Get
        Set(ByVal Value As AssignmentLeftSideTokenCollection)
            m_LeftSideTokens = Value
        End Set
    End Property

    Public Property RightSideTokens() As AssignmentRightSideTokenCollection
        Get
            Return m_RightSideTokens
        End Get
        Set(ByVal Value As AssignmentRightSideTokenCollection)
            m_RightSideTokens = Value
        End Set
    End Property

    Public Property AssignmentToken() As AssignmentToken
        Get
            Return m_AssignmentToken
        End Get
        Set(ByVal Value As AssignmentToken)
            m_AssignmentToken = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Dim cmdLine As RoutineLineAbstract

            ' An assignment needs at least a target, an operator and a value: "x = 1" has exactly
            ' three logical tokens.
            If u.LogicalTokenCount < 3 Then
                Return False
            End If

            ' Assignments are recognized only inside a routine, so a line with no containing
            ' routine line returns False here.
            cmdLine = u.ContainingRoutineLine
            If cmdLine Is Nothing Then
                Return False
            End If

            Dim t As Token
            ' Only the first assignment token decides the result: if it lies inside an argument,
            ' the line is rejected without looking at later tokens.
            For Each t In u.Tokens.Contents
                If t.IsAssignmentToken Then
                    If t.IsInArgument Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next t
            Return False
        End Get

    End Property

    Protected Overrides Function Parse() As Boolean
        Dim i As Integer
        Dim lastToken As Token
        Dim rightStartTokenIndex As Integer

        ' Both flags are cleared first so that a repeated parse does not keep results from an
        ' earlier run.
        IsPropertyNameAssignment = False
        IsFunctionNameAssignment = False

        i = IndexOfFirstTokenTypeSubclass(GetType(AssignmentToken), 0)
        If i = -1 Then
            Return False
        End If

        lastToken = LastLogicalToken
        If lastToken Is Nothing Then
            Return False
        End If
        AssignmentToken = CType(Tokens.Contents(i), AssignmentToken)

        ' The left side runs from the first logical token up to the token before the operator. The
        ' right side below runs from the token after it to the last logical token.
        LeftSideTokens = New AssignmentLeftSideTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, i - 1)

        rightStartTokenIndex = i + 1
        ' The right side keeps a reference to the left side because its rendering converts to the
        ' left side's type.
        RightSideTokens = New AssignmentRightSideTokenCollection(Tokens, rightStartTokenIndex, lastToken.LogicalLineIndex, m_LeftSideTokens)

        Dim rl As RoutineLineAbstract
        rl = ContainingRoutineLine()
        If Not rl Is Nothing Then
            If rl.IsFunctionLine Then
                Dim fl As FunctionLine
                fl = CType(rl, FunctionLine)
                ' Names are compared upper-cased, since identifiers are case-insensitive. For
                ' example, inside Function Total, "total = 5" has one left token and sets the
                ' return-variable flag, while "Total(1) = 5" has more tokens and does not.
                If CType(fl.Name, IdentifierToken).Value.ToUpper = LeftSideTokens.FirstLogicalToken.Value.ToUpper Then
                    If LeftSideTokens.ContentsCount = 1 Then
                        fl.GenerateReturnVariable = True
                        IsFunctionNameAssignment = True
                    End If
                End If
            End If
        End If

        Dim pgl As PropertyGetLine = ContainingPropertyGetLine()

        If Not pgl Is Nothing Then
            ' The same check as above, made against the name of the property that contains the Get
            ' block.
            If CType(pgl.ContainingPropertyLine.Name, IdentifierToken).Value.ToUpper = LeftSideTokens.FirstLogicalToken.Value.ToUpper Then
                If LeftSideTokens.ContentsCount = 1 Then
                    pgl.GenerateReturnVariable = True
                    IsPropertyNameAssignment = True
                End If
            End If
        End If

        ' Mid assignments render as StringType.MidStmtStr calls, so the file is marked as needing
        ' compiler services.
        If IsMidAssignment() Then
            File.NeedsCompilerServices = True
        End If
        Return True
    End Function

    Public Function IsMidAssignment() As Boolean
        ' Matches "Mid$(s, 2, 3) = x" with "$" stripped and case ignored. A plain "=" and more
        ' than one left token are both required, so assigning to a lone variable named Mid does
        ' not match.
        If LeftSideTokens.FirstLogicalToken.Value.ToUpper.Replace("$", "") = "MID" _
            AndAlso AssignmentToken.IsEqualsToken _
            AndAlso LeftSideTokens.LogicalTokenCount > 1 Then
            Return True
        End If
        Return False
    End Function

    Private Function IsParameterizedSetPropertyAssignment() As Boolean
        Try
            ' A name, "(" and ")" are the minimum for a parameterized property target.
            If LeftSideTokens.ContentsCount < 3 Then Return False
            If LeftSideTokens.FirstLogicalToken.IsIdentifierReferenceToken _
                AndAlso LeftSideTokens.SecondLogicalToken.IsLeftParenToken _
                AndAlso LeftSideTokens.LastLogicalToken.IsRightParenToken Then

                Dim irt As IdentifierReferenceToken = DirectCast(LeftSideTokens.FirstLogicalToken, IdentifierReferenceToken)
                If Not irt.Definition Is Nothing Then
                    Try
                        ' DirectCast throws when the definition is not a PropertyNameToken or its
                        ' line is not a PropertyLine, and the inner Catch turns that into False.
                        Dim pntToken As PropertyNameToken = DirectCast(irt.Definition, PropertyNameToken)
                        Dim pLine As PropertyLine = DirectCast(pntToken.LogicalLine, PropertyLine)
                        ' Only writable properties that are not themselves converted, assigned
                        ' with a plain "=", take the setter-call form.
                        If Not pLine.Modifiers.IsReadOnly AndAlso Not pLine.ShouldConvertToTargetLanguage AndAlso AssignmentToken.IsEqualsToken Then
                            Return True
                        Else
                            Return False
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a setter call, e.g. "obj.Item(i)" becomes "obj.SetItem(i)" and then "obj.SetItem(i,
    ''' v);". Square brackets in the rendered left side are first turned into parentheses.
    ''' </summary>
    Private Function ParameterizedSetPropertyAssignmentToTargetLanguage() As String
        Dim s As String = LeftSideTokens.ToTargetLanguage
        s = Replace(s, "[", "(")
        s = Replace(s, "]", ")")
        ' InStr is 1-based. The loop steps backward from just before the first "(" looking for the
        ' nearest ".", and inserts "Set" after it.
        Dim t As Integer = InStr(s, "(")
        If t > 0 Then
            t = t - 1
            While t >= 1
                If Mid(s, t, 1) = "." Then
                    s = Left(s, t) & "Set" & Mid(s, t + 1)
                    Exit While
                End If
                t = t - 1
            End While
        End If
        ' t is 0 when no dot comes before the parenthesis or when there is no parenthesis at all,
        ' so "Item(i)" becomes "SetItem(i)".
        If t = 0 Then
            s = "Set" & s
        End If
        ' Drops the closing parenthesis so that the right side becomes the setter's last argument.
        s = Left(s, s.Length - 1)
        s = s & ", " & RightSideTokens.ToTargetLanguage & ");"
        Return s
    End Function
    ''' <summary>
    ''' Returns True and fills line only when a J# get_ accessor on the left side can be rewritten
    ''' as a set_ call. Any exception is passed to HandleException and yields False.
    ''' </summary>
    Private Function ConvertJSharpGetAssignment(ByRef line As String) As Boolean
        Try
            If TargetLanguage <> TargetLanguageType.JSharp Then
                Return False
            End If

            ' A two-character operator value marks a compound assignment such as "+="; the first
            ' character of its target text is the arithmetic operator. Example: "a.get_Count() +=
            ' n" becomes "a.set_Count(a.get_Count() + n);".
            If CType(AssignmentToken, KeywordToken).Value.Length = 2 Then
                Dim operatorString As String = Microsoft.VisualBasic.Left(AssignmentToken.ToTargetLanguage, 1)
                Dim leftSide As String = LeftSideTokens.ToTargetLanguage
                If leftSide Like "*()" Then
                    leftSide = leftSide.Substring(0, leftSide.Length - 2)
                End If
                Dim leftSideParts As String() = leftSide.Split(New Char() {"."c})
                If leftSideParts(UBound(leftSideParts)) Like "get_*" Then
                    ' Mid from position 5 keeps the text after the four-character "get_" prefix.
                    leftSideParts(UBound(leftSideParts)) = "set_" + Mid(leftSideParts(UBound(leftSideParts)), 5)
                    leftSide = Join(leftSideParts, ".")
                    leftSideParts(UBound(leftSideParts)) = "get_" + Mid(leftSideParts(UBound(leftSideParts)), 5)
                    line = leftSide & "(" & Join(leftSideParts, ".") & "() " & operatorString & " " & RightSideTokens.ToTargetLanguage & ");"
                Else
                    Return False
                End If
                Return True
            End If

            ' Plain accessor rewriting applies only to "=". Other operators fall through to the
            ' later converters.
            If Not AssignmentToken.IsEqualsToken Then
                Return False
            End If
            Dim s As String = LeftSideTokens.ToTargetLanguage
            If s Like "*()" Then
                s = s.Substring(0, s.Length - 2)
            End If
            Dim ss As String() = s.Split(New Char() {"."c})
            ' Dots inside arguments split a call across segments, so IndexToChangeToSet finds the
            ' segment that actually holds the outermost get_ call.
            Dim i As Integer = IndexToChangeToSet(ss)
            If i <> -1 Then
                ' A bracketed index on the accessor segment is rewritten as "().set_Item(index)"
                ' instead of renaming the get_ prefix.
                If ss(i) Like "*]" Then
                    Dim leftBracketLocation As Integer = FindMatchingLeftBracket(ss(i), ss(i).Length - 1)
                    If leftBracketLocation <> NO_INDEX Then
                        ss(i) = Left(ss(i), leftBracketLocation) & "().set_Item(" _
                            & Mid(ss(i), leftBracketLocation + 2, ss(i).Length - leftBracketLocation - 2) & ")"
                    End If
                Else
                    ' For example, "obj.get_Name" becomes "obj.set_Name", and the branch below
                    ' emits "obj.set_Name(rhs);".
                    ss(i) = "set_" & Mid(ss(i), 5)
                End If
                s = Join(ss, ".")
                ' A trailing ")" means arguments already exist, so the value is added as one more
                ' argument instead of a new parameter list.
                If Right(s, 1) = ")" Then
                    s = Left(s, s.Length - 1) & ", " & RightSideTokens.ToTargetLanguage & ");"
                Else
                    s = s & "(" & RightSideTokens.ToTargetLanguage & ");"
                End If
            Else
                Return False
            End If
            line = s
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans the segments from last to first, keeping a parenthesis balance. The first point where
    ''' the balance returns to zero is the segment being assigned. For example, ["a","get_B(x","y)"]
    ''' reaches zero at index 1 and returns 1 because that segment starts with "get_". If the
    ''' segment found does not start with "get_", or the balance never reaches zero, the result is
    ''' -1.
    ''' </summary>
    Private Function IndexToChangeToSet(ByVal a As String()) As Integer
        Dim i As Integer
        Dim c As Char
        Try
            Dim parenCounter As Integer = 0
            For i = UBound(a) To 0 Step -1
                For Each c In a(i).ToCharArray()
                    If c.Equals("("c) Then
                        parenCounter = parenCounter + 1
                    ElseIf c.Equals(")"c) Then
                        parenCounter = parenCounter - 1
                    End If
                Next c
                If parenCounter = 0 Then
                    If a(i) Like "get_*" Then
                        Return i
                    End If
                    Return -1
                End If
            Next i
            Return -1
        Catch ex As Exception
            HandleException(ex)
            Return -1
        End Try
    End Function


    Private Function ConvertJSharpPropertyAssignment(ByRef line As String) As Boolean
        Try
            If TargetLanguage <> TargetLanguageType.JSharp Then
                Return False
            End If
            If Not AssignmentToken.IsEqualsToken Then
                Return False
            End If
            ' Only a single identifier assigned with "=" qualifies, e.g. "Name = v".
            If LeftSideTokens.ContentsCount <> 1 Then
                Return False
            End If
            Dim firstToken As Token = LeftSideTokens.Token(0)
            If Not firstToken.IsIdentifierReferenceToken Then
                Return False
            End If
            Dim token2 As IdentifierReferenceToken = CType(firstToken, IdentifierReferenceToken)
            Dim identity As IIdentifierDefinition = token2.Definition
            If identity Is Nothing Then
                Return False
            End If

            ' The returnValue name is excluded. For example, a rendering of "this.Name" gives
            ' "this.set_Name(v);", and a bare "Name" joins zero prefix parts to give
            ' "set_Name(v);".
            If identity.IsProperty AndAlso token2.ToTargetLanguage <> "returnValue" Then
                Dim parts As String() = Split(token2.ToTargetLanguage, ".")
                Dim s As String = String.Join(".", parts, 0, UBound(parts))
                If s <> "" Then
                    s = s & "."
                End If
                line = String.Concat(s, "set_", parts(UBound(parts)), "(", RightSideTokens.ToTargetLanguage, ");")
                Return True
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Function CreateStubLine() As String
        Dim midLine As String = ""
        Dim setLine As String = ""
        Dim getLine As String = ""
        Dim stubLine As String = ""
        Dim message As String
        ' Only the first rendered line is used, so appended event-handler lines are left out of
        ' the stub.
        getLine = Split(ToTargetLanguage, vbCrLf)(0)
        message = " THIS LINE MUST BE UNCOMMENTED AND MANUALLY FIXED."

        ' The converters are tried in the same order as in ToTargetLanguage, and each result is
        ' commented out with a warning.
        If ConvertJSharpGetAssignment(midLine) Then
            stubLine = "// " & midLine & " // LorneRex Warning:" & message
        ElseIf ConvertJSharpPropertyAssignment(setLine) Then
            stubLine = "// " & setLine & " // LorneRex Warning:" & message
        ElseIf IsMidAssignment() Then
            stubLine = "// " & MidAssignmentToTargetLanguage() & " // LorneRex Warning:" & message
        ElseIf IsParameterizedSetPropertyAssignment() Then
            stubLine = "// " & ParameterizedSetPropertyAssignmentToTargetLanguage() & " // LorneRex Warning:" & message
        ElseIf InStr(LeftSideTokens.ToTargetLanguage, ".") > 0 Then
            stubLine = "// " & getLine & " // LorneRex Warning:" & message
        Else
            ' When the left side has no dot, the stub assigns the default value of the left side's
            ' type and names the line to restore, so the output still compiles.
            stubLine = LeftSideTokens.ToTargetLanguage.Trim() & " " & AssignmentToken.ToTargetLanguage _
                & " " & DefaultValueForType(LeftSideTokens.TypeToTargetType) & "; // LorneRex Warning: " _
                & "THIS LINE MUST BE REPLACED BY A CORRECTED VERSION OF: " & getLine
        End If
        Return stubLine
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        ' Each converter fills s only when it returns True, so the first one that matches wins.
        If ConvertJSharpGetAssignment(s) Then
            Return s
        ElseIf ConvertJSharpPropertyAssignment(s) Then
            Return s
        ElseIf IsMidAssignment() Then
            Return MidAssignmentToTargetLanguage()
        ElseIf IsParameterizedSetPropertyAssignment() Then
            Return ParameterizedSetPropertyAssignmentToTargetLanguage()
        End If

        Dim leftSide As String = LeftSideTokens.ToTargetLanguage
        Dim rightSide As String = RemoveOutsideParenthesis(RightSideTokens.ToTargetLanguage)
        Dim sb As New System.Text.StringBuilder
        sb.Append(leftSide)
        ' With the setting on, both "i += 1" and "i = i + 1" (names compared without regard to
        ' case) become "i++;". The -- block below handles subtraction the same way.
        If ApplicationSettings.ConvertToPlusPlus Then
            If AssignmentToken.IsAdditionEqualsToken AndAlso rightSide = "1" Then
                sb.Append("++;")
                GoTo PostAppend
            ElseIf AssignmentToken.IsEqualsToken _
                AndAlso LeftSideTokens.ContentsCount = 1 _
                AndAlso RightSideTokens.ContentsCount = 3 _
                AndAlso LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper _
                AndAlso RightSideTokens.Token(1).IsAdditionToken _
                AndAlso RightSideTokens.Token(2).ToTargetLanguage = "1" Then
                sb.Append("++;")
                GoTo PostAppend
            End If
        End If
        If ApplicationSettings.ConvertToMinusMinus Then
            If AssignmentToken.IsSubtractionEqualsToken AndAlso rightSide = "1" Then
                sb.Append("--;")
                GoTo PostAppend
            ElseIf AssignmentToken.IsEqualsToken _
                AndAlso LeftSideTokens.ContentsCount = 1 _
                AndAlso RightSideTokens.ContentsCount = 3 _
                AndAlso LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper _
                AndAlso RightSideTokens.Token(1).IsSubtractionToken _
                AndAlso RightSideTokens.Token(2).ToTargetLanguage = "1" Then
                sb.Append("--;")
                GoTo PostAppend
            End If
        End If
        ' General form: left side, operator, right side with its outer parentheses removed, then
        ' ";".
        sb.Append(" ")
        sb.Append(AssignmentToken.ToTargetLanguage)
        sb.Append(" ")
        sb.Append(rightSide)
        sb.Append(";")
PostAppend:
        Dim eventNameString As String
        ' Each event-handler line goes on its own line, unless its trimmed text equals the last
        ' existing target line, which avoids emitting the same line twice.
        For Each eventNameString In EventHandlerLines
            Dim tl As TargetLine = CType(TargetLines.Last, TargetLine)
            If tl IsNot Nothing _
                AndAlso tl.Text.Trim = eventNameString.Trim Then
                'Don't output a duplicate line
            Else
                sb.Append(vbCrLf)
                sb.Append(eventNameString)
            End If
        Next eventNameString
        Return sb.ToString()
    End Function

    Private Function MidAssignmentToTargetLanguage() As String
        ' "Mid(s, 2) = x" becomes "StringType.MidStmtStr(s, 2, int.MaxValue, x);". When a third
        ' argument is given, it replaces int.MaxValue as the length.
        Dim midArgs As ArrayList = LeftSideTokens.MidArguments()
        Dim variable As String = ""
        Dim line As String = "StringType.MidStmtStr(" & variable & CType(midArgs.Item(0), TokenCollection).ToTargetLanguage & ", "
        line = line & CType(midArgs.Item(1), TokenCollection).ToTargetLanguage & ", "
        If midArgs.Count = 3 Then
            line = line & CType(midArgs.Item(2), TokenCollection).ToTargetLanguage & ", "
        Else
            line = line & "int.MaxValue, "
        End If
        line = line & RightSideTokens.ToTargetLanguage & ");"
        Return line
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' These flags come from Parse, so this must run after parsing to report anything.
        If IsFunctionNameAssignment Then
            InsertLineProblem(Me, ProblemTypes.Function_Name_Assignment, "")
        End If
        If IsPropertyNameAssignment Then
            InsertLineProblem(Me, ProblemTypes.Property_Name_Assignment, "")
        End If
    End Sub

End Class
