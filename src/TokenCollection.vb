Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' Holds the tokens of one source line in order and writes them out in the target language. Several
''' members index Contents with a token's LogicalLineIndex, so the two must stay in step.
''' </summary>
Public Class TokenCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Reassigned on every read of FirstLogicalToken.
    ''' </summary>
    Private m_FirstLogicalToken As Token
    Private m_SecondLogicalToken As Token
    ''' <summary>
    ''' Zero means not yet computed. A line whose count is zero is recomputed on every read, and a
    ''' non-zero count is kept even if tokens are added later.
    ''' </summary>
    Private m_LogicalTokenCount As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the tokens at startIndex through endIndex inclusive. Positions that yield Nothing are
    ''' skipped, so the copy can be shorter than endIndex - startIndex + 1.
    ''' </summary>
    Public Sub New( _
        ByVal tokenCollection As TokenCollection, _
        ByVal startIndex As Integer, _
        ByVal endIndex As Integer)

        Me.New()

        Dim token As Token

        For i As Integer = startIndex To endIndex
            token = tokenCollection.Token(i)

            If Not IsNothing(token) Then
                Me.Add(token)

                ' A Like token is written as a StringType.StrLike call, so the file is flagged as
                ' needing compiler services as soon as one is copied in.
                If token.IsLikeToken Then
                    token.File.NeedsCompilerServices = True
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' An out-of-range or failing index is reported through HandleException and yields Nothing
    ''' instead of throwing; the constructor checks for that Nothing.
    ''' </summary>
    Public Function Token(ByVal i As Integer) As Token
        Try
            Return CType(Contents(i), Token)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property FirstToken() As Token
        Get
            Return CType(First, Token)
        End Get
    End Property

    Public ReadOnly Property SecondToken() As Token
        Get
            Return CType(Second, Token)
        End Get
    End Property

    Public ReadOnly Property ThirdToken() As Token
        Get
            Return CType(Third, Token)
        End Get
    End Property

    Public ReadOnly Property FourthToken() As Token
        Get
            Return CType(Fourth, Token)
        End Get
    End Property

    Public ReadOnly Property FifthToken() As Token
        Get
            Return CType(Fifth, Token)
        End Get
    End Property

    Public ReadOnly Property SixthToken() As Token
        Get
            Return CType(Sixth, Token)
        End Get
    End Property

    Public ReadOnly Property SeventhToken() As Token
        Get
            Return CType(Seventh, Token)
        End Get
    End Property

    Public ReadOnly Property EighthToken() As Token
        Get
            Return CType(Eighth, Token)
        End Get
    End Property

    Public ReadOnly Property NinthToken() As Token
        Get
            Return CType(Ninth, Token)
        End Get
    End Property

    Public ReadOnly Property TenthToken() As Token
        Get
            Return CType(Tenth, Token)
        End Get
    End Property

    Public ReadOnly Property LastToken() As Token
        Get
            Return CType(Last, Token)
        End Get
    End Property

    'Added 8/1/02
    Public ReadOnly Property FirstLogicalToken() As Token
        Get
            ' Returns the first token that is not a line continuation or part of a leading
            ' attribute block, or Nothing when the line holds no such token.
            If ContentsCount = 0 Then
                Return Nothing
            End If

            'No need to search for the first logical token in most cases.
            'Just return the first token in the collection
            If Not FirstToken.IsAttributeStartToken AndAlso _
               Not FirstToken.IsLineContinuationToken Then
                m_FirstLogicalToken = FirstToken
            ElseIf FirstToken.IsLineContinuationToken AndAlso _
               Not SecondToken.IsAttributeStartToken Then
                m_FirstLogicalToken = SecondToken

                'The following code will run for
                '<ABC()>_  <= FirstToken is '<' in this case
                'public class Class1 
                '    .
                '    .
                'End Class
                '
                'In this case, the FirstLogicalToken is the "public" token 
            Else
                ' Reached when the line starts with '<', or with a line continuation followed by
                ' '<'. Consecutive attribute blocks are passed over because an end token followed
                ' by another start token does not stop the loop.
                For i As Integer = 1 To ContentsCount - 1 'Starting at 1 because we know the first token will be a '<'
                    If CType(Contents(i), Token).IsAttributeEndToken Then
                        If i + 1 < ContentsCount Then
                            'End of line comments can follow an attribute's end token.  We don't count this as a logical token in this case
                            If CType(Contents(i + 1), Token).IsCommentToken Then
                                ' A comment right after the attribute means the line has no
                                ' logical token.
                                Return Nothing
                            End If

                            If Not CType(Contents(i + 1), Token).IsAttributeStartToken Then
                                m_FirstLogicalToken = CType(Contents(i + 1), Token)
                                Exit For
                            End If
                        Else
                            'The last attribute token on a line by itself
                            Return Nothing
                        End If
                    End If
                Next i
            End If

            Return m_FirstLogicalToken

        End Get
    End Property

    'Added 8/5/02
    Public ReadOnly Property SecondLogicalToken() As Token
        Get
            ' Precondition: FirstLogicalToken is not Nothing and is not the last token. The next
            ' position in Contents is taken as is, so a trailing comment token can be returned.
            Return CType(Contents(FirstLogicalToken.LogicalLineIndex + 1), Token)
        End Get
    End Property

    '7/7/04
    Public ReadOnly Property ThirdLogicalToken() As Token
        Get
            ' Each of these walks the chain from FirstLogicalToken, so the Nth one costs N
            ' lookups. The LogicalTokenCount guard keeps the chain from stepping past the last
            ' logical token.
            If LogicalTokenCount < 3 Then
                Return Nothing
            Else
                Return CType(Contents(SecondLogicalToken.LogicalLineIndex + 1), Token)
            End If
        End Get
    End Property

    '8/10/04
    Public ReadOnly Property FourthLogicalToken() As Token
        Get
            If LogicalTokenCount < 4 Then
                Return Nothing
            Else
                Return CType(Contents(ThirdLogicalToken.LogicalLineIndex + 1), Token)
            End If
        End Get
    End Property

    '10/23/04
    Public ReadOnly Property FifthLogicalToken() As Token
        Get
            If LogicalTokenCount < 5 Then
                Return Nothing
            Else
                Return CType(Contents(FourthLogicalToken.LogicalLineIndex + 1), Token)
            End If
        End Get
    End Property

    '11/11/04
    Public ReadOnly Property SixthLogicalToken() As Token
        Get
            If LogicalTokenCount < 6 Then
                Return Nothing
            Else
                Return CType(Contents(FifthLogicalToken.LogicalLineIndex + 1), Token)
            End If
        End Get
    End Property

    'Added 8/1/02
    Public ReadOnly Property LastLogicalToken() As Token
        Get
            Dim lastLogicalTokenIndex As Integer

            If ContentsCount = 0 Then
                Return Nothing
            End If

            ' Only a single trailing comment token is skipped.
            If LastToken.IsCommentToken Then
                lastLogicalTokenIndex = ContentsCount - 2
            Else
                lastLogicalTokenIndex = ContentsCount - 1
            End If

            ' A line that ends with an attribute's closing token yields Nothing, as
            ' FirstLogicalToken does for attribute-only lines.
            If lastLogicalTokenIndex < 0 Then
                Return Nothing
            ElseIf CType(Contents(lastLogicalTokenIndex), Token).IsAttributeEndToken Then
                Return Nothing
            Else
                Return CType(Contents(lastLogicalTokenIndex), Token)
            End If
        End Get
    End Property

    'Added 8/3/02
    Public ReadOnly Property LogicalTokenCount() As Integer
        Get
            If m_LogicalTokenCount = Nothing Then
                Dim count As Integer

                count = ContentsCount

                If count = 0 Then
                    Return 0
                End If

                If FirstLogicalToken Is Nothing Then
                    Return 0
                End If

                ' Counts from the first logical token to the end, less one for a trailing comment.
                ' Example: 7 tokens with the first logical token at index 1 and a comment last
                ' give 7 - 1 - 1 = 5.
                count = count - FirstLogicalToken.LogicalLineIndex

                If LastToken.IsCommentToken Then
                    count = count - 1
                End If

                m_LogicalTokenCount = count
            End If

            Return m_LogicalTokenCount
        End Get
    End Property

    'Added 8/6/02
    Public Function IndexOfFirstTokenType(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = -1) As Integer
        Dim token As Token

        If ContentsCount = 0 Then
            Return -1
        End If

        If IsNothing(FirstLogicalToken) Then
            Return -1
        End If

        If IsNothing(LastLogicalToken) Then
            Return -1
        End If

        ' Searches only between the first and last logical tokens. A startIndex below the first
        ' logical index, including the default -1, starts at the first logical token. The type
        ' must match exactly; derived token types are not found.
        For i As Integer = Max(startIndex, FirstLogicalToken.LogicalLineIndex) To LastLogicalToken.LogicalLineIndex
            token = CType(Contents(i), Token)

            If token.GetType() Is tokenType Then
                Return i
            End If
        Next i

        Return -1
    End Function

    'Added 8/7/02
    Public Function IndexOfLastTokenType(ByVal tokenType As System.Type) As Integer
        Dim token As Token

        If IsNothing(LastLogicalToken) Then
            Return -1
        End If

        ' Searches backward with an exact type match, so the highest matching index is returned.
        For i As Integer = LastLogicalToken.LogicalLineIndex To FirstLogicalToken.LogicalLineIndex Step -1
            token = CType(Contents(i), Token)

            If token.GetType Is tokenType Then
                Return i
            End If
        Next i

        Return -1
    End Function

    'Added 8/6/03
    Public Function IndexOfFirstTokenTypeSubclass(ByVal tokenType As System.Type, Optional ByVal startIndex As Integer = 0) As Integer
        Dim token As Token

        If IsNothing(LastLogicalToken) Then
            Return -1
        End If

        For i As Integer = Max(startIndex, FirstLogicalToken.LogicalLineIndex) To LastLogicalToken.LogicalLineIndex
            token = CType(Contents(i), Token)


            ' IsSubclassOf is false for tokenType itself, so only strictly derived token types
            ' match.
            If token.GetType.IsSubclassOf(tokenType) Then
                Return i
            End If
        Next i

        Return -1
    End Function

    Public Function IndexOfLastTokenTypeSubclass(ByVal tokenType As System.Type) As Integer
        Dim token As Token

        If IsNothing(LastLogicalToken) Then
            Return -1
        End If

        For i As Integer = LastLogicalToken.LogicalLineIndex To FirstLogicalToken.LogicalLineIndex Step -1
            token = CType(Contents(i), Token)

            If token.GetType.IsSubclassOf(tokenType) Then
                Return i
            End If
        Next i

        Return -1
    End Function

    'Added 8/6/02
    Public Function AnyTokenIs(ByVal tokenType As System.Type) As Boolean
        ' Exact type within the logical range. AnyTokenIsSubClassOf below scans every token
        ' instead, attribute and comment tokens included.
        If IndexOfFirstTokenType(tokenType) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    'Added 8/6/10
    Public Function AnyTokenIsSubClassOf(ByVal tokenType As System.Type) As Boolean
        For Each token As Token In Contents

            If token.GetType.IsSubclassOf(tokenType) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A token whose type is ParenthesisToken itself does not count; only derived types do.
    ''' </summary>
    Public Function ContainsParenthesisToken() As Boolean
        Return AnyTokenIsSubClassOf(GetType(ParenthesisToken))
    End Function

    ''' <summary>
    ''' Walks left from i to find where the left operand of Like begins. A right paren lowers the
    ''' level and a left paren raises it. The first left paren that lifts the level above zero is
    ''' the unmatched one enclosing the expression, and the operand starts just after it. A token
    ''' reporting IsLogicalToken outside parentheses also ends the operand.
    ''' </summary>
    Private Function StartOfLike(ByVal i As Integer) As Integer
        Dim parenLevel As Integer = 0
        Dim t As Token

        For index As Integer = i To 0 Step -1
            t = Token(index)
            If t.IsRightParenToken Then
                parenLevel = parenLevel - 1
            Else
                If t.IsLeftParenToken Then
                    parenLevel = parenLevel + 1
                    If parenLevel > 0 Then
                        Return index + 1
                    End If
                End If
                If t.IsLogicalToken AndAlso parenLevel = 0 Then
                    Return index + 1
                End If
            End If
        Next
        ' Reaching the start of the line makes index 0 the start, including when Like is the first
        ' token and i is -1.
        Return 0
    End Function

    ''' <summary>
    ''' Mirror of StartOfLike, walking right. An unmatched right paren, or a logical or equals token
    ''' outside parentheses, ends the pattern operand just before it.
    ''' </summary>
    Private Function EndOfLike(ByVal i As Integer) As Integer
        Dim parenLevel As Integer = 0
        Dim t As Token

        For index As Integer = i To Me.ContentsCount - 1
            t = Token(index)
            If t.IsLeftParenToken Then
                parenLevel = parenLevel + 1
            ElseIf t.IsRightParenToken Then
                parenLevel = parenLevel - 1
                If parenLevel < 0 Then
                    Return index - 1
                End If
            Else
                If t.IsLogicalToken AndAlso parenLevel = 0 Then
                    Return index - 1
                End If
                If t.IsEqualsToken AndAlso parenLevel = 0 Then
                    Return index - 1
                End If
            End If
        Next
        ' Reaching the end makes the last token the end, including when Like is the last token and
        ' i is already past the end.
        Return Me.ContentsCount - 1
    End Function

    ''' <summary>
    ''' Builds fresh statement objects on each call. ConvertBuiltInStatement takes the first one
    ''' that matches, so the order here is the match priority. ArrayCreationStatement,
    ''' TypeConversionStatement and CStrFunction are always present; the rest depend on
    ''' ApplicationSettings.
    ''' </summary>
    Private Function BuiltInStatements() As ArrayList
        '1/10/04
        Dim bt As New ArrayList

        Try
            With bt
                .Add(New ArrayCreationStatement)
                .Add(New TypeConversionStatement)

                If ApplicationSettings.ConvertIsNothing Then
                    .Add(New IsNothingStatement)
                End If

                If ApplicationSettings.ConvertChrFunction Then
                    .Add(New ChrFunction)
                End If

                If ApplicationSettings.ConvertLenFunction Then
                    .Add(New LenFunction)
                End If

                If ApplicationSettings.ConvertUCaseFunction Then
                    .Add(New UCaseFunction)
                End If

                If ApplicationSettings.ConvertLCaseFunction Then
                    .Add(New LCaseFunction)
                End If

                .Add(New CStrFunction)


                If ApplicationSettings.ConvertLeftFunction Then
                    .Add(New LeftFunction)
                End If

                If ApplicationSettings.ConvertRightFunction Then
                    .Add(New RightFunction)
                End If

                If ApplicationSettings.ConvertRTrimFunction Then
                    .Add(New RTrimFunction)
                End If

                If ApplicationSettings.ConvertLTrimFunction Then
                    .Add(New LTrimFunction)
                End If

                If ApplicationSettings.ConvertTrimFunction Then
                    .Add(New TrimFunction)
                End If

                If ApplicationSettings.ConvertMidFunction Then
                    .Add(New MidFunction)
                End If

                If ApplicationSettings.ConvertReplaceFunction Then
                    .Add(New ReplaceFunction)
                End If

                If ApplicationSettings.ConvertSplitFunction Then
                    .Add(New SplitFunction)
                End If

                If ApplicationSettings.ConvertJoinFunction Then
                    .Add(New JoinFunction)
                End If

                If ApplicationSettings.ConvertMsgBoxFunction Then
                    .Add(New MsgBoxFunction)
                End If

                If ApplicationSettings.ConvertUBoundFunction Then
                    .Add(New UBoundFunction)
                End If

                If ApplicationSettings.ConvertLBoundFunction Then
                    .Add(New LBoundFunction)
                End If

                If ApplicationSettings.ConvertIIFFunction Then
                    .Add(New IIFFunction)
                End If
            End With
            Return bt

        Catch ex As Exception
            ' On an exception, the statements added before it are still returned and the later
            ' ones are left out for this call.
            HandleException(ex)
            Return bt
        End Try
    End Function

    'This function takes the Visual Basic code and converts it into JScript or Jsharp based. 
    'This function is a old function and probably unable to handle the most general cases 
    'THis function does't really convert VB code into jscipt or jsharp completely... that part is far more complex so 
    'one would need to rewrite this function if he want to convert the VB code into more rearrange or in line with the syntax of jscript or jsharp 
    'This is the function which needs to get rewritten in future 
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As New StringBuilder
        Dim builtInList As ArrayList
        Dim builtInS As String
        Dim appendedS As String
        Dim t As Token

        builtInList = BuiltInStatements()

        Dim finalString As New StringBuilder
        Dim [typeOf] As New TypeOfStatement

        Dim manualStringsBefore() As String
        Dim manualStringsAfter() As String

        ReDim manualStringsBefore(ContentsCount) 'plus 1 because the volatile character position of an attribute could be one character after the end of the line
        ReDim manualStringsAfter(ContentsCount)

        ' Like wrappers are placed before the main loop because the opening text goes at an index
        ' earlier than the Like token, which the loop would already have passed.
        ConvertLikeStatements(manualStringsBefore, manualStringsAfter)

        ' Assigning i inside the loop body moves the loop, and Next then adds one more. So i = i +
        ' 3 consumes the current token and the three after it. Every branch below that skips
        ' tokens depends on this.
        For i As Integer = 0 To ContentsCount - 1
            t = CType(Contents(i), Token)

            '12/17/04 Offline
            '9/10/01
            If s.Length > MaxTargetLineLength AndAlso _
               Not t.LogicalLine.ShouldHaveBraceAfterLine Then

                ' Splits happen only at token boundaries, before the current token is appended, so
                ' a piece can run past MaxTargetLineLength by one token's text. No split happens
                ' while ShouldHaveBraceAfterLine is true for the line.
                If finalString.Length > 0 Then
                    finalString.Append(vbCrLf)
                End If

                finalString.Append(s)

                'reinitialize the stringbuilder
                s = New StringBuilder
            End If

            If [typeOf].Match(Me, i) Then
                s.Append(manualStringsBefore(i))
                s.Append([typeOf].ToTargetLanguage())
                s.Append(manualStringsAfter(i))
                i = [typeOf].EndingPos
                Continue For
            End If

            ' A matched built-in statement writes its own text and moves i to its last token.
            If ConvertBuiltInStatement(s, i, manualStringsBefore, manualStringsAfter) Then
                Continue For
            End If

            ' Not x Is Nothing becomes x != null; the four tokens Not, x, Is and Nothing are
            ' consumed.
            If t.IsNotIsNothingPattern Then
                s.Append(manualStringsBefore(i))
                s.Append(t.NextLogicalToken.ToTargetLanguage & " != null")
                s.Append(manualStringsAfter(i))
                i = i + 3
            ElseIf t.IsParenNotIsNothingPattern Then
                ' The operand is two logical tokens after t, and six tokens from t onward are
                ' consumed.
                s.Append(manualStringsBefore(i))
                s.Append(t.NextLogicalToken.NextLogicalToken.ToTargetLanguage & " != null")
                s.Append(manualStringsAfter(i))
                i = i + 5
            ElseIf t.IsNotXEqualYPattern Then
                ' Not x = y becomes x != y; four tokens are consumed.
                s.Append(manualStringsBefore(i))
                s.Append(t.NextLogicalToken.ToTargetLanguage & " != " & _
                t.NextLogicalToken.NextLogicalToken.NextLogicalToken.ToTargetLanguage)
                s.Append(manualStringsAfter(i))
                i = i + 3
            ElseIf t.IsAIsBEqualsFalsePattern Then
                ' a Is b = False becomes a != b, with a taken from t alone; five tokens are
                ' consumed.
                s.Append(t.ToTargetLanguage)
                s.Append(" != ")
                s.Append(t.NextLogicalToken.NextLogicalToken.ToTargetLanguage)
                i = i + 4
            Else

                '8/10/01
                s.Append(t.LeftParenPhraseBeforeIsNot())


                '12/24/04 Offline
                '12/20/04 Offline
                Dim second As Token = t.NextLogicalToken
                ' For x IsNot Nothing, writes x != null); otherwise writes x, TargetIs and the
                ' right operand, also closed with ')'. Either way i + 2 consumes t, IsNot and the
                ' right operand.
                Dim third As Token

                If Not second Is Nothing AndAlso _
                   second.IsIsNotToken Then

                    third = second.NextLogicalToken

                    If Not third Is Nothing Then
                        If third.IsNothingToken Then
                            s.Append(t.ToTargetLanguage)
                            s.Append(" != null)")
                        Else
                            s.Append(t.ToTargetLanguage)
                            s.Append(" " & TargetIs & " ")
                            s.Append(third.ToTargetLanguage)
                            s.Append(")")
                        End If

                        i = i + 2

                        Continue For
                    End If
                End If

                '7/18/2004
                'Handles 'GetType(objectname+1).FullName (the argument could be a constant value)
                If t.IsGetTypeToken Then
                    ' The argument's parentheses are fixed before ConvertJSharpGetType reads the
                    ' argument.
                    CType(t, GetTypeToken).FixParensInArgument()
                End If

                'Added 3/31/04: Convert to the class name for GetType()
                If ConvertJSharpGetType(t, s) Then
                    ' GetType, the left paren, the name and the right paren make four tokens.
                    i = i + 3
                    Continue For
                End If

                ' For J#, (expr).ToString becomes System.Convert.ToString(expr). This applies only
                ' to a grouping paren. A paren after a right paren, an identifier or a built-in
                ' function is a call or an index and is left alone.
                If TargetLanguage = TargetLanguageType.JSharp AndAlso _
                   t.IsLeftParenToken Then

                    Dim leftParen As LeftParenToken
                    Dim rightParen As RightParenToken
                    Dim nextT As Token
                    Dim prevT As Token

                    leftParen = CType(t, LeftParenToken)
                    rightParen = leftParen.MatchingRightParenToken()

                    If Not rightParen Is Nothing Then
                        nextT = rightParen.NextLogicalToken
                        prevT = t.PrevLogicalToken

                        If Not nextT Is Nothing Then

                            If prevT Is Nothing OrElse _
                               (Not prevT.IsRightParenToken AndAlso _
                                Not prevT.IsIdentifierReferenceToken AndAlso _
                                Not prevT.IsBuiltInFunctionToken) Then

                                ' The member token carries its leading dot, and the comparison
                                ' ignores case.
                                If nextT.Value.ToUpper = ".TOSTRING" Then
                                    s.Append("System.Convert.ToString(")
                                    ' The end index turns the right paren's logical index into a
                                    ' Contents index. Example: a left paren at i = 4 with
                                    ' LogicalLineIndex 4 and its right paren at 8 give 8 - 4 + 4 -
                                    ' 1 = 7, so tokens 5 to 7 are converted.
                                    s.Append(New TokenCollection(Me, i + 1, rightParen.LogicalLineIndex - t.LogicalLineIndex + i - 1).ToTargetLanguage)
                                    s.Append(")")
                                    ' Moves i onto the ToString token; an empty () after it is
                                    ' also skipped.
                                    i = i + (nextT.LogicalLineIndex - leftParen.LogicalLineIndex)

                                    nextT = nextT.NextLogicalToken

                                    If Not nextT Is Nothing AndAlso _
                                       nextT.IsLeftParenToken Then

                                        nextT = nextT.NextLogicalToken

                                        If Not nextT Is Nothing AndAlso _
                                           nextT.IsRightParenToken Then

                                            i = i + 2
                                        End If
                                    End If
                                    Continue For
                                End If
                            End If
                        End If
                    End If
                End If

                If t.IsIdentifierReferenceToken Then
                    CType(t, IdentifierReferenceToken).ChangeSecondParenthesisToBrackets()
                End If

                '12/16/04 Offline State
                Dim lt As LeftParenToken
                Dim lp As Token
                Dim llp As LeftParenToken
                Dim nt As Token

                ' Handles name(args)(index) when name's definition has a default property. The
                ' second left paren is written as .get_ plus the property names and '(', and both
                ' parens stop being treated as array brackets. No Like text is written at this
                ' index.
                If t.IsLeftParenToken Then
                    lt = CType(t, LeftParenToken)
                    lp = lt.PrevLogicalToken

                    If Not lp Is Nothing AndAlso _
                       lp.IsRightParenToken Then
                        llp = CType(lp, RightParenToken).MatchingLeftParenToken

                        If Not llp Is Nothing Then
                            nt = llp.PrevLogicalToken

                            If Not nt Is Nothing AndAlso _
                               nt.IsIdentifierReferenceToken Then
                                Dim referencedMember As IIdentifierDefinition

                                referencedMember = CType(nt, IdentifierReferenceToken).Definition

                                Dim propName As String = If(referencedMember Is Nothing, "", referencedMember.DefaultPropertyName)

                                If propName <> "" Then
                                    s.Append(".get_" & propName & referencedMember.Type.DefaultPropertyName & "(")
                                    lt.ForArray = False
                                    lt.MatchingRightParenToken.ForArray = False
                                    Continue For
                                End If
                            End If
                        End If
                    End If
                End If

                s.Append(manualStringsBefore(i))
                s.Append(t.ToTargetLanguage)
                s.Append(manualStringsAfter(i))


                If NeedsTrailingSpace(i) Then
                    s.Append(" ")
                End If

                '8/10/01
                'this will find the end of a function where I need to concatenate all arguments
                If t.IsLeftParenToken AndAlso _
                   Not t.NextLogicalToken.IsOfToken Then

                    ' When a left paren follows an identifier reference outside an attribute, the
                    ' identifier writes the whole argument list. i then jumps to just before the
                    ' matching right paren, so the next iteration writes that paren. A paren
                    ' opening an Of list is left to the normal path.
                    Dim prevToken As Token = t.PrevLogicalToken

                    If Not IsNothing(prevToken) AndAlso _
                       prevToken.IsIdentifierReferenceToken AndAlso _
                       Not prevToken.IsInAttribute Then

                        Dim irt As IdentifierReferenceToken = CType(prevToken, IdentifierReferenceToken)

                        s.Append(irt.CallingArgumentsToTargetLanguage)

                        'now skip to the end of the left function 
                        'identifierreferencetoken argument set...
                        i = i + (CType(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex - t.LogicalLineIndex - 1)
                        Continue For
                    End If
                End If

                'now, we won't actually need this if...this is used to skip the qualifier name
                'if we converted our arguments...we're not using that anymore...
                If t.SkipNextTwoParenthesisTokens Then
                    ' Two extra tokens are consumed after t.
                    i = i + 2
                End If

                If t.AddParenthesisAfterNew Then
                    s.Append("()")
                End If

                t.ProcessNewWithArrayInitializer()

                'Found in Me
                t.ProcessMeWithParenthesis()

                If t.IsIdentifierReferenceToken Then
                    '12/5/03
                    If TargetLanguage = TargetLanguageType.CSharp Then
                        CType(t, IdentifierReferenceToken).FixDefaultPropertyReference()

                    Else
                        'Offline 9/25/04 This code handles Ctype'ing an object in a For loop (ex. For x = Ctype (y.GetType,  end type))
                        If CType(t, IdentifierReferenceToken).ReferencesDefaultProperty Then

                            ' Non-C# targets append a get_ accessor when the identifier refers to
                            ' a default property.
                            Dim referencedMember As IIdentifierDefinition

                            referencedMember = CType(t, IdentifierReferenceToken).Definition

                            'this code is referencing the definition of the item 
                            'to which we need to change our call.  For example 
                            'we're now assuming that if you pass an array of 
                            'something it's not referencing the default property.  
                            'However, if you pass the array element, then it is referencing the default.

                            If Not referencedMember Is Nothing AndAlso _
                                Not referencedMember.IsArray Then
                                Dim propName As String = referencedMember.DefaultPropertyName

                                ' When the member names no default property, the one declared by
                                ' its type is used. Any failure, such as a Type that is not a
                                ' TypeNameToken, leaves the name empty, and nothing is appended.
                                If propName = "" Then
                                    'Changed 9/15/04 (Offline)
                                    'get the default property of the referenced identifier's Type
                                    Try
                                        If Not referencedMember.IsArray Then
                                            propName = CType(referencedMember.Type, TypeNameToken).Definition.DefaultPropertyName
                                        End If
                                    Catch ex As Exception
                                        propName = ""
                                    End Try
                                End If

                                If propName <> "" Then
                                    Dim appended As Boolean = False

                                    ' A property whose type is a class, and a method, are invoked
                                    ' with () before the accessor; variables and other members get
                                    ' .get_ directly. If the cast here fails, the empty Catch
                                    ' falls through to those forms.
                                    Try
                                        If referencedMember.IsProperty AndAlso _
                                           CType(referencedMember.Type, TypeNameToken).Definition.IsClassNameToken() Then
                                            s.Append("()." & "get_" & propName)
                                            CType(t, IdentifierReferenceToken).SetParenthesisForArray(False)
                                            appended = True
                                        End If

                                    Catch
                                    End Try

                                    If Not appended Then
                                        If referencedMember.IsVariableNameToken Then
                                            s.Append(".get_" & propName)
                                            CType(t, IdentifierReferenceToken).SetParenthesisForArray(False)
                                        ElseIf referencedMember.IsMethod Then
                                            s.Append("()." & "get_" & propName)
                                            CType(t, IdentifierReferenceToken).SetParenthesisForArray(False)

                                        Else
                                            s.Append(".get_" & propName)
                                            CType(t, IdentifierReferenceToken).SetParenthesisForArray(False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    CType(t, IdentifierReferenceToken).FixFunctionReturningArray()
                End If

            End If
        Next i

        If s.Length > 0 Then

            If finalString.Length > 0 Then
                finalString.Append(vbCrLf)
            End If

            finalString.Append(s)
        End If

        ' Exponent conversion runs on the joined lines after trailing whitespace is trimmed, and
        ' before the string fixes.
        builtInS = ConvertExponent(finalString.ToString.TrimEnd())

        'Offline: 6/18/03
        appendedS = CheapFixesToTargetLanguage(builtInS)

        Return appendedS
    End Function

    Private Sub ConvertLikeStatements(ByRef manualStringsBefore() As String, ByRef manualStringsAfter() As String)
        '**********************************************************
        'Purpose:   Take a collection of tokens and apply the 
        '           Like method from the Microsoft.VisualBasic
        '           runtime DLL.
        '
        'Inputs:    s(): array of strings. Each element in the
        '           array corresponds to a token in the
        '           TokenCollection object.
        '           Place text at the index site for a token
        '           until the given token is reached.
        '           
        '           t(): array of strings. Indexing is the same
        '           as s(). Place text at the index site for a
        '           token after the given token is placed.
        '
        'Outputs:   None
        '
        'Example:
        '
        'VB Code: PostalCode = "99999" Like "5-0"
        'JS Code: PostalCode = 'StringType.StrLike("99999", "5-0", 
        '                       CompareMethod.Binary)
        'Pattern: ('<Return StringType.StrLike(>' ExpressionToMatch 
        '         <', >' Pattern 
        '         <', CompareMethod.Binary)>'
        '
        'Note in java, if you want to place java code before
        'a token, then place the java code in t(i-1) not in
        's(i)
        '
        'Note: < is used for strings that begin before a token
        '      > is used for strings that appear after a token
        '
        '          
        '
        'Created:  12/23/02
        'Modified:
        '**********************************************************

        Dim t As Token
        Dim startLikeIndex As Integer
        Dim endLikeIndex As Integer

        Try
            ' Each Like adds an opening call before its left operand and a closing argument after
            ' its pattern. Text is appended, so several Like expressions on one line can stack
            ' wrappers at the same index.
            For i As Integer = 0 To Me.ContentsCount - 1
                t = CType(Me.Contents(i), vbtojs2003.Token)

                'If the token is like then find the start and end 
                'of the expression to be matched and the pattern
                If t.IsLikeToken Then

                    'find start of the left expression for like
                    startLikeIndex = StartOfLike(i - 1)

                    'find end of the right expression for like
                    endLikeIndex = EndOfLike(i + 1)

                    'place Microsoft.VisualBasic.Runtime.StringType.StrLike( 
                    'in the correct portion of s()
                    manualStringsBefore(startLikeIndex) = manualStringsBefore(startLikeIndex) & "StringType.StrLike("

                    'place , CompareMethod.Binary) 
                    'in the correct portion of t()
                    manualStringsAfter(endLikeIndex) = manualStringsAfter(endLikeIndex) & ", CompareMethod.Binary)"
                End If
            Next
        Catch ex As Exception
            ' An exception keeps the wrappers placed so far; any Like not yet reached is written
            ' without them.
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the statement list again for each token. i is ByRef and is set to the matched
    ''' statement's last token, so the caller's loop resumes after it. A failure is reported and
    ''' treated as no match, so the token goes through the normal path.
    ''' </summary>
    Private Function ConvertBuiltInStatement(ByRef s As StringBuilder, ByRef i As Integer, _
                                             ByRef manualStringsBefore() As String, _
                                             ByRef manualStringsAfter() As String) As Boolean
        '**********************************************************
        'Purpose:   Look for statements that need to be converted
        '           to built-in or forms-engine JavaScript code.  
        '           If found, then convert them.
        'Inputs:    s:  The StringBuilder V.B.T.J.S. uses so 
        '               build up the JScript code.
        '           i:  Index of the current token
        '           manualStringsBefore: Strings to place in JScript
        '                                before the token
        '           manualStringsAfter:  Strings to place in JScript
        '                                after the token
        'Outputs:   Returns true if we found a built-in statement
        '           and converted it, add the built-in or converted
        '           code to s. Increment index i to skip past the
        '           code already converted.  False otherwise.

        '**********************************************************

        Try

            For Each t As BuiltInStatement In BuiltInStatements()
                If t.Match(Me, i) Then

                    'Changed - 12/23/02
                    s.Append(manualStringsBefore(i))
                    s.Append(t.ToTargetLanguage)
                    s.Append(manualStringsAfter(i))
                    'end change 12/23/02

                    i = t.EndingPos

                    ' The bound check keeps the trailing-space test from reading past the last
                    ' token.
                    If i + 1 <= Me.ContentsCount - 1 AndAlso _
                       Me.NeedsTrailingSpace(i + 1) Then

                        s.Append(" ")
                    End If

                    Return True
                End If
            Next

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the exact form GetType ( name ) is converted, to Class.ToType(name.class). Any other
    ''' argument shape returns False and is written normally. Like text at this index is not
    ''' written.
    ''' </summary>
    Private Function ConvertJSharpGetType(ByVal t As Token, ByVal s As StringBuilder) As Boolean
        'Created: 4/18/04
        'Purpose: For JSharp, convert all GetType() calls to Class.forName() calls

        If TargetLanguage <> TargetLanguageType.JSharp Then
            Return False
        End If

        If Not t.IsGetTypeToken Then
            Return False
        End If

        Dim lp As Token
        Dim cn As Token
        Dim rp As Token

        lp = t.NextLogicalToken
        If lp Is Nothing Then
            Return False
        End If
        If Not lp.IsLeftParenToken Then
            Return False
        End If

        cn = lp.NextLogicalToken
        If cn Is Nothing Then
            Return False
        End If

        rp = cn.NextLogicalToken
        If rp Is Nothing Then
            Return False
        End If

        If Not rp.IsRightParenToken Then
            Return False
        End If

        'Modified 10/28/04
        s.Append("Class.ToType(" & cn.ToTargetLanguage & ".class)")
        Return True

    End Function

    ''' <summary>
    ''' Returns False for the last token, for a left paren and before a left paren. Returns True
    ''' when no next logical token follows. Before a right paren, after Of, and between a
    ''' floating-point token and an integer token, a space is added only when the next token is an
    ''' operator.
    ''' </summary>
    Public Function NeedsTrailingSpace(ByVal i As Integer) As Boolean
        '**********************************************************
        'Purpose:   Determine if a space needs to follow a token.
        '           This function corrects for language changes
        '           when deciding.
        'Inputs:    collection:  The collection token's live in.
        '           i:           The index of the token in the 
        '           collection's Contents
        '
        'Outputs: None
        '
        'Note:   This function is only called from TokenCollection.vb
        '**********************************************************
        Try
            Dim t As Token
            Dim nextT As Token

            t = Me.Token(i)

            If i < Me.ContentsCount - 1 AndAlso _
               Not t.IsLeftParenToken Then

                nextT = t.NextLogicalToken

                If nextT Is Nothing Then
                    Return True
                End If

                If nextT.IsLeftParenToken Then
                    Return False
                End If

                'KLUDGE: 2/7/02 We have 3.14 but 3. ToString.  We need 3 .ToString.
                If Not nextT.IsRightParenToken Then
                    If Not (t.IsFloatingPointToken AndAlso nextT.IsIntegerToken) Then
                        If Not t.IsOfToken Then
                            Return True
                        End If
                    End If
                End If

                If nextT.IsOperatorToken Then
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
    ''' Plain text replacements over the whole line, string literals included, applied in this
    ''' order. A Nothing result from any step makes the whole line come back empty.
    ''' </summary>
    Private Function CheapFixesToTargetLanguage(ByVal s As String) As String
        '**********************************************************
        'Purpose:    This is a set of string replacements to handle
        '            special cases.  Some runnable fixes should go 
        '            into the Token classes.
        '
        'Inputs:     s:  The line of code returned from 
        '            TokenCollection.ToTargetLanguage
        '
        'Outputs:    The fixed line of code
        '
        'Note:       You can comment out code from this function
        '            and see if you get better results.
        '**********************************************************

        Dim working As String
        working = TargetLineReplace(s, "GetType.", "GetType().")

        If IsNothing(working) Then
            Return ""
        End If


        ' After an opening paren, these turn the constructor-call text for the two Windows Forms
        ' types into array-creation text.
        working = TargetLineReplace(working, "(new System.Windows.Forms.ColumnHeader ()", "(new System.Windows.Forms.ColumnHeader[]")

        If IsNothing(working) Then
            Return ""
        End If

        working = TargetLineReplace(working, "(new System.Windows.Forms.Control ()", "(new System.Windows.Forms.Control[]")

        If IsNothing(working) Then
            Return ""
        End If

        working = TargetLineReplace(working, ")().", ").")

        If IsNothing(working) Then
            Return ""
        End If

        working = TargetLineReplace(working, " ,", ",")


        '12/20/04 Offline
        If IsNothing(working) Then
            Return ""
        End If

        working = TargetLineReplace(working, " [", "[")
        If IsNothing(working) Then
            Return ""
        End If


        'Added 10/26/06
        'Remove multiple spaces around comma.  When the code is finally output, double spaces
        'will be removed and will look like missing spaces.
        '
        'Could be a problem for strings.
        working = TargetLineReplace(working, ",  ", ", ")
        If IsNothing(working) Then
            Return ""
        End If


        'Added 10/30/06
        'Fixes identifier spaces remaining after ".get_" are cheaply added on to the end of a member 
        'name when it is first processed.
        working = TargetLineReplace(working, " .", ".")
        If IsNothing(working) Then
            Return ""
        End If


        Return working

    End Function

    ''' <summary>
    ''' For J#, rewrites the first '=' outside parentheses as an equals call, keeping the text
    ''' before the left operand and after the right operand around it. Example: for ok And s = t Or
    ''' z, the output is ok And, then s.equals(t), then Or z, each converted. isStringComparison is
    ''' False and "" is returned for other targets, when no such '=' exists, when either operand is
    ''' empty, or when neither operand's type is String.
    ''' </summary>
    Protected Function ConvertJSharpStringComparison(ByRef isStringComparison As Boolean) As String
        'Created: 8/17/04
        'Purpose: For JSharp, convert all string comparisons to .equals() calls

        If TargetLanguage <> TargetLanguageType.JSharp Then
            isStringComparison = False
            Return ""
        End If

        Dim lpCount As Integer = 0 'Paren count
        Dim left As New StatementTokenCollection
        Dim result As Boolean
        Dim right As New StatementTokenCollection
        Dim currentStatement As StatementTokenCollection
        Dim lastLeftToken As Integer
        Dim firstRightToken As Integer
        Dim lastRightToken As Integer
        Dim currentToken As Token

        currentStatement = left
        result = False

        For Each currentToken In Contents
            If currentToken.IsLeftParenToken Then
                lpCount = lpCount + 1
                currentStatement.Add(currentToken)
            ElseIf currentToken.IsRightParenToken Then
                lpCount = lpCount - 1
                currentStatement.Add(currentToken)
            ElseIf currentToken.IsEqualsToken AndAlso Not result AndAlso lpCount = 0 Then
                ' The '=' itself is dropped. Later '=' tokens go into the right part, where they
                ' end the right operand.
                currentStatement = right
                result = True
            Else
                currentStatement.Add(currentToken)
            End If
        Next


        'Find the first token of the right operand

        lpCount = 0
        firstRightToken = 0

        ' Despite its name, firstRightToken ends up as the index in left where the left operand
        ' starts. The scan goes backward to an unmatched left paren, or to a logical operator, Not
        ' or '=' outside parentheses. If none is found, the whole left part is the operand.
        For lastLeftToken = left.Length - 1 To 0 Step -1
            currentToken = left.Token(lastLeftToken)

            If currentToken.IsLeftParenToken Then
                lpCount = lpCount - 1
                If lpCount < 0 Then
                    firstRightToken = lastLeftToken + 1
                    Exit For
                End If
            ElseIf currentToken.IsRightParenToken Then
                lpCount = lpCount + 1

            ElseIf currentToken.IsAndAlsoToken OrElse
                    currentToken.IsAndToken OrElse
                    currentToken.IsOrToken OrElse
                    currentToken.IsOrElseToken OrElse
                    currentToken.IsXorToken OrElse
                    currentToken.IsNotToken OrElse
                    currentToken.IsEqualsToken Then

                If lpCount = 0 Then
                    firstRightToken = lastLeftToken + 1
                    Exit For
                End If
            End If
        Next


        'Find the last token of the right operand

        lpCount = 0
        lastRightToken = right.Length - 1


        ' The right operand ends before an unmatched right paren or one of the same operators;
        ' what follows becomes the suffix in lop.
        For rightTokenIndex As Integer = 0 To right.Length - 1
            currentToken = right.Token(rightTokenIndex)

            If currentToken.IsRightParenToken Then
                lpCount = lpCount - 1
                If lpCount < 0 Then
                    lastRightToken = rightTokenIndex - 1
                    Exit For
                End If
            ElseIf currentToken.IsLeftParenToken Then
                lpCount = lpCount + 1

            ElseIf currentToken.IsAndAlsoToken OrElse
                    currentToken.IsAndToken OrElse
                    currentToken.IsOrToken OrElse
                    currentToken.IsOrElseToken OrElse
                    currentToken.IsXorToken OrElse
                    currentToken.IsNotToken OrElse
                    currentToken.IsEqualsToken Then

                If lpCount = 0 Then
                    lastRightToken = rightTokenIndex - 1
                    Exit For
                End If
            End If
        Next

        Dim leftOperand As StatementTokenCollection
        Dim lop As LogicalTokenCollection

        leftOperand = New StatementTokenCollection(left, 0, firstRightToken - 1)
        lop = New LogicalTokenCollection()
        left = New StatementTokenCollection(left, firstRightToken, left.Length - 1)

        If lastRightToken < right.Length - 1 Then
            lop = New LogicalTokenCollection(right, lastRightToken + 1, right.Length - 1)
        End If

        right = New StatementTokenCollection(right, 0, lastRightToken)

        If left.ContentsCount = 0 OrElse _
           right.ContentsCount = 0 Then
            'May not be a situation for a string comparison

            isStringComparison = False
            Return ""

        Else
            'This is a string comparison situation

            Dim concatString1 As String
            Dim concatString2 As String

            Dim result0 As String = leftOperand.ToTargetLanguage

            ' The type name is compared without regard to case, and one String side is enough.
            If left.TypeToTargetType.ToUpper = "STRING" OrElse right.TypeToTargetType.ToUpper = "STRING" Then

                concatString1 = left.ToTargetLanguage
                concatString2 = right.ToTargetLanguage

                ' A multi-token left operand is wrapped in parentheses so equals applies to the
                ' whole expression.
                If left.ContentsCount > 1 Then
                    concatString1 = "(" & concatString1 & ")"
                End If


                '8/26/04 Offline
                result0 = result0 & concatString1 & ".equals(" & concatString2 & ")"


            Else
                isStringComparison = False
                Return ""
            End If

            result0 = result0 & " " & lop.ToTargetLanguage

            isStringComparison = True
            Return result0.Trim
        End If

    End Function

    ''' <summary>
    ''' Collects from every token, attribute and comment tokens included. On an exception the tokens
    ''' gathered so far are returned.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As ArrayList
        Dim i As New ArrayList
        Dim t As Token

        Try
            For Each t In Contents
                If t.IsIdentifierReferenceToken Then
                    i.Add(t)
                End If
            Next

            Return i

        Catch ex As Exception
            HandleException(ex)
            Return i
        End Try
    End Function

End Class
