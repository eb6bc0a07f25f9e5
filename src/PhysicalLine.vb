''' <summary>
''' Holds one right-trimmed source line with its file and line number, and Parse splits it into
''' tokens character by character. Word characters collect in a buffer that AddToken flushes and
''' classifies at each delimiter, while strings, dates, comments, brackets, commas and attribute
''' markers get dedicated tokens through the Add methods. Every token goes into both this line's
''' Tokens and the current logical line. A statement colon closes that logical line through
''' FinishLogicalLine and opens a new one. Lines must be parsed in file order, because a trailing
''' underscore sets HasLineContinuation and the next line's Parse resumes the previous logical line.
''' </summary>
Public NotInheritable Class PhysicalLine
  Inherits LineAbstract

  Dim m_Text As String
  Dim m_LineNumber As Integer
  Dim m_HasLineContinuation As Boolean = False
  Dim argumentName As String = "" 'holds the name of an argument that has been parsed off (used to carry from name to value)
  ''' <summary>
  ''' Set by Parse when a continuation underscore is found. The next physical line's Parse reads it
  ''' through PreviousLine and keeps filling the same logical line instead of starting a new one.
  ''' </summary>
  Public Property HasLineContinuation() As Boolean
    Get
      Return m_HasLineContinuation
    End Get
    Set(ByVal Value As Boolean)
      m_HasLineContinuation = value
    End Set
  End Property

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal line As String, ByVal lineNumber As Integer, ByVal vbFile As VBFile)
    MyBase.New(vbFile)
    ' Trailing spaces are removed here, so a continuation underscore at the end of the line lands
    ' on the last character Parse sees.
    Text = RTrim(line)
    File = vbFile
    Me.LineNumber = lineNumber
  End Sub

  Public Overrides Function ToString() As String
    ToString = Text
  End Function

  Public Property Text() As String
    Get
      Text = m_Text
    End Get
    Set(ByVal Value As String)
      m_Text = value
    End Set
  End Property

  ''' <summary>
  ''' Created on first read, so a line that was never parsed still returns an empty
  ''' PhysicalLineTokenCollection rather than Nothing; the setter may replace it with any
  ''' LineTokenCollection.
  ''' </summary>
  Public Overrides Property Tokens() As LineTokenCollection
    Get
      If IsNothing(m_tokens) Then
        m_tokens = New PhysicalLineTokenCollection
      End If
      Return m_tokens
    End Get
    Set(ByVal Value As LineTokenCollection)
      m_tokens = Value
    End Set
  End Property

  Public Property LineNumber() As Integer
    Get
      LineNumber = m_LineNumber
    End Get
    Set(ByVal Value As Integer)
      m_LineNumber = value
    End Set
  End Property

  Public ReadOnly Property PreviousLine() As PhysicalLine
    Get
      If LineNumber < 2 Then
        PreviousLine = Nothing
      Else
        PreviousLine = File.PhysicalLines.Contents(LineNumber - 2)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Gives the logical line that owns the previous physical line's last token, which is where a
  ''' continued line must keep adding tokens. It is Nothing when there is no previous line or that
  ''' line produced no tokens.
  ''' </summary>
  Private ReadOnly Property PreviousLogicalLine() As LogicalLine
    Get
      If IsNothing(PreviousLine) Then Return Nothing
      If PreviousLine.Tokens.ContentsCount = 0 Then Return Nothing
      Return PreviousLine.Tokens.LastToken.LogicalLine
    End Get
  End Property

  ''' <summary>
  ''' Shared by every PhysicalLine, so an attribute opened with "&lt;" on one line stays open on
  ''' later lines, across separate Parse calls, until a "&gt;" is read.
  ''' </summary>
  Private Shared inAttribute As Boolean = False
  ''' <summary>
  ''' Decides whether "&lt;" opens an attribute rather than acting as an operator. That happens only
  ''' on an empty logical line or after a comma, "(", As or an attribute end. For "x &lt; y" the
  ''' last token is x, so "&lt;" stays in the buffer as a comparison; for "&lt;Obsolete()&gt; Sub F"
  ''' the line is empty, so an attribute opens.
  ''' </summary>
  Private Function CanNextTokenBeAttributeStart(ByVal l As LogicalLine) As Boolean
    If l.Tokens.ContentsCount = 0 Then Return True
    Dim lastLogicalToken As Token = l.LastToken
    If lastLogicalToken.IsCommaToken OrElse lastLogicalToken.IsLeftParenToken OrElse lastLogicalToken.IsAsToken OrElse lastLogicalToken.IsAttributeEndToken Then Return True
    Return False
  End Function
  ''' <summary>
  ''' Tokenizes the line into the logical line chosen below, and raiseErrorEvents is passed to
  ''' ClassifyLine whenever a logical line is finished. In the loop, stringBuilder holds pending
  ''' text not yet emitted and startOfStringPos its start index; each delimiter first flushes it
  ''' through AddToken, which ignores empty text.
  ''' </summary>
  Public Sub Parse(Optional ByVal raiseErrorEvents As Boolean = True)

    ' All indexes below refer to this processed text rather than Text, and comment text is cut
    ' from it as well.
    Dim textNoWhitespace As String = StripWhitespace(Text)
    Dim currentChar As Char
    Dim textAsCharArray() As Char = textNoWhitespace.ToCharArray
    ' This is -1 for an empty line, which skips the loop and is handled by the blank-token step.
    Dim lastChar As Integer = textAsCharArray.GetUpperBound(0)
    Dim currentLogicalLine As LogicalLine
    Dim inString As Boolean = False
    Dim charCounter As Integer
    Dim stringBuilder As String = ""
    Dim startOfStringPos As Integer = 0
    Dim tempCharCounter As Integer
    ' The first line starts a fresh logical line. After a continued line, tokens go on into that
    ' line's logical line; otherwise a new one is chained after the previous logical line.
    If (IsNothing(PreviousLine)) Then
      currentLogicalLine = New UndefinedLine(File, Me)
    ElseIf PreviousLine.HasLineContinuation Then
      currentLogicalLine = PreviousLogicalLine
    Else
      currentLogicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
    End If
    Dim startOfDate As Integer
    Dim dateBuilder As String

    ' The blank token gives an empty line's logical line a token, so the line is still classified
    ' and PreviousLogicalLine can reach it from the next line.
    If lastChar = -1 Then 'Add an empty token to an empty line.
      AddBlankToken(0, currentLogicalLine, inAttribute)
    End If

    For charCounter = 0 To lastChar
      currentChar = textAsCharArray(charCounter)


      ' Inside a string literal every character except a quote is kept as is, including spaces,
      ' colons and brackets.
      If inString AndAlso Not currentChar = """"c Then
        stringBuilder = stringBuilder + currentChar
      ElseIf currentChar = "<"c Then
        If CanNextTokenBeAttributeStart(currentLogicalLine) Then
          inAttribute = True
          AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          AddAttributeStartToken(charCounter, currentLogicalLine, inAttribute)
          stringBuilder = ""
          startOfStringPos = charCounter + 1
        Else
          stringBuilder = stringBuilder + currentChar
        End If
      ElseIf currentChar = ">"c Then
        If inAttribute Then
          inAttribute = False
          AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          AddAttributeEndToken(charCounter, currentLogicalLine, inAttribute)
          stringBuilder = ""
          startOfStringPos = charCounter + 1
        Else
          stringBuilder = stringBuilder + currentChar
        End If
      ElseIf currentChar = "#"c Then
        ' Looks ahead for a closing "#". Only text that IsDate accepts becomes a DateToken;
        ' otherwise the "#" is ordinary text. On success the loop jumps to the closing "#" so the
        ' date is not scanned again.
        startOfDate = -1 : dateBuilder = ""
        For tempCharCounter = charCounter + 1 To lastChar
          If textAsCharArray(tempCharCounter) = "#"c Then
            startOfDate = charCounter
            Exit For
          End If
          dateBuilder = dateBuilder & textAsCharArray(tempCharCounter)
        Next tempCharCounter
        If startOfDate = -1 Then 'Didn't find the close date - not actually a date.
          stringBuilder = stringBuilder + currentChar
        ElseIf IsDate(dateBuilder) Then
          AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          AddDateToken(dateBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          stringBuilder = ""
          startOfStringPos = tempCharCounter + 1
          charCounter = tempCharCounter
        Else
          stringBuilder = stringBuilder + currentChar
        End If

      ElseIf currentChar = """"c Then
        ' An opening quote flushes the pending word and starts collecting. The quote itself is not
        ' stored, so the StringToken holds only the text between the quotes.
        If Not inString Then
          inString = True
          AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          stringBuilder = ""
          startOfStringPos = charCounter
        ElseIf charCounter < lastChar Then
          ' A doubled quote inside a string is kept as two quote characters and the second is
          ' skipped, so "a""b" yields the text a""b.
          If CStr(textAsCharArray(charCounter + 1)) = """"c Then
            stringBuilder = stringBuilder + """"""
            charCounter = charCounter + 1
          Else
            AddStringToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
            inString = False
          End If
        Else
          ' A quote on the last character always closes the string.
          AddStringToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
          stringBuilder = ""
          startOfStringPos = charCounter + 1
          inString = False
        End If
      Else
        Select Case currentChar
          Case ","c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            AddCommaToken(charCounter, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case "'"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            ' Everything after the apostrophe becomes one CommentToken and scanning stops, so a
            ' colon inside a comment never splits the line. For the processed text "x ' hi" the
            ' apostrophe is at index 2, and Right returns the last 6 - 3 = 3 characters, " hi".
            AddCommentToken(Right(textNoWhitespace, textNoWhitespace.Length - (charCounter + 1)), charCounter + 1, currentLogicalLine, inAttribute)
            stringBuilder = ""
            Exit For
          Case "R"c
            ' REM counts only at the start of a statement, with nothing pending or pending text
            ' ending in ":", and only when IsRemark accepts the rest. The comment skips the three
            ' letters and the separator after them: for "REM hi", lastChar 5 exceeds 0 + 3, so
            ' Right takes 6 - 4 = 2 characters, "hi". A bare "REM" yields an empty comment, and
            ' lowercase "r" is handled the same way below.
            If (stringBuilder.Length = 0 OrElse Right(stringBuilder, 1) = ":") AndAlso IsRemark(Right(textNoWhitespace, textNoWhitespace.Length - charCounter)) Then
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              If lastChar > charCounter + 3 Then
                AddCommentToken(Right(textNoWhitespace, textNoWhitespace.Length - (charCounter + 4)), charCounter + 1, currentLogicalLine, inAttribute)
              Else
                AddCommentToken("", charCounter, currentLogicalLine, inAttribute)
              End If
              stringBuilder = ""
              Exit For
            Else
              stringBuilder = stringBuilder + currentChar
            End If
          Case "r"c
            If (stringBuilder.Length = 0 OrElse Right(stringBuilder, 1) = ":") AndAlso IsRemark(Right(textNoWhitespace, textNoWhitespace.Length - charCounter)) Then
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              If lastChar > charCounter + 3 Then
                AddCommentToken(Right(textNoWhitespace, textNoWhitespace.Length - (charCounter + 4)), charCounter + 1, currentLogicalLine, inAttribute)
              Else
                AddCommentToken("", charCounter, currentLogicalLine, inAttribute)
              End If
              stringBuilder = ""
              Exit For
            Else
              stringBuilder = stringBuilder + currentChar
            End If
          Case "+"c, "-"c
            ' A "+" or "-" after a numeric mantissa ending in E and before a digit stays inside
            ' the number, so "1E+5" and "1.5E-3" are one token. Otherwise the sign is flushed on
            ' its own, unless "=" follows, in which case it waits so the "=" case can emit "+=" or "-=".
            If stringBuilder.Length > 1 AndAlso Right(stringBuilder, 1).ToUpper = "E"c AndAlso
            IsNumeric(Left(stringBuilder, stringBuilder.Length - 1)) AndAlso charCounter < lastChar AndAlso
            IsNumeric(textAsCharArray(charCounter + 1)) Then
              stringBuilder = stringBuilder + currentChar
            Else
              ' For "x = -5" nothing is pending before the sign, so "-" and "5" become separate
              ' tokens. A sign that ends the line stays in the buffer and is flushed after the
              ' loop.
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              stringBuilder = currentChar
              startOfStringPos = charCounter
              If charCounter < lastChar Then
                If Not textAsCharArray(charCounter + 1) = "="c Then
                  AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                  stringBuilder = ""
                  startOfStringPos = charCounter + 1
                End If
              End If
            End If
          ' The "*" and "/" cases follow the same pattern: a single operator token, or held
          ' back when "=" follows so a compound operator forms.
          Case "*"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            stringBuilder = currentChar
            startOfStringPos = charCounter
            If charCounter < lastChar Then
              If Not textAsCharArray(charCounter + 1) = "="c Then
                AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                stringBuilder = ""
                startOfStringPos = charCounter + 1
              End If
            End If
          Case "/"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            stringBuilder = currentChar
            startOfStringPos = charCounter
            If charCounter < lastChar Then
              If Not textAsCharArray(charCounter + 1) = "="c Then
                AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                stringBuilder = ""
                startOfStringPos = charCounter + 1
              End If
            End If
          Case "&"c
            ' An "&" right after a non-space character other than a quote or ")" stays in the
            ' word, so a type suffix such as "n&" remains one token.
            If charCounter > 0 AndAlso Not textAsCharArray(charCounter - 1) = " "c AndAlso Not CStr(textAsCharArray(charCounter - 1)) = """"c AndAlso Not CStr(textAsCharArray(charCounter - 1)) = ")"c Then
              stringBuilder = stringBuilder + currentChar
            Else
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              ' Before O, H or "=", the "&" starts the buffer so that "&H1F", "&O17" or "&=" form
              ' one token; otherwise it becomes a ConcatenationToken on its own.
              If charCounter < lastChar AndAlso (textAsCharArray(charCounter + 1) = "O"c OrElse textAsCharArray(charCounter + 1) = "H"c OrElse textAsCharArray(charCounter + 1) = "="c) Then
                stringBuilder = currentChar
                startOfStringPos = charCounter
              ElseIf charCounter < lastChar Then
                AddConcatenationToken(charCounter, currentLogicalLine, inAttribute)
                stringBuilder = ""
                startOfStringPos = charCounter + 1
              Else
                AddConcatenationToken(charCounter, currentLogicalLine, inAttribute)
                stringBuilder = ""
              End If
            End If
          Case "="c
            ' If the buffer holds exactly one of the prefixes &, +, -, *, /, < or >, the "=" joins
            ' it, so " >= " gives ">=". Otherwise the pending text is flushed first and "="
            ' becomes a separate token.
            If stringBuilder <> "&" AndAlso stringBuilder <> "+" AndAlso stringBuilder <> "-" AndAlso stringBuilder <> "*" AndAlso
            stringBuilder <> "/" AndAlso stringBuilder <> "<" AndAlso stringBuilder <> ">" Then
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              stringBuilder = currentChar
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              stringBuilder = ""
              startOfStringPos = charCounter + 1
            Else
              stringBuilder = stringBuilder + currentChar
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              stringBuilder = ""
              startOfStringPos = charCounter + 1
            End If
          Case "("c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            AddLeftParenToken(charCounter, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case ")"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            AddRightParenToken(charCounter, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case "{"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            AddArrayStartToken(charCounter, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case "}"c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            AddArrayEndToken(charCounter, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case "_"c
            ' An underscore is a continuation only when it follows a space or tab (or is first on
            ' the line) and is followed by whitespace, a quote (mid-line only) or the end of the
            ' line; otherwise it belongs to an identifier such as my_var. No token is added for
            ' it: only HasLineContinuation is set, and scanning continues.
            If charCounter > 0 Then
              If textAsCharArray(charCounter - 1) = " "c OrElse CStr(textAsCharArray(charCounter - 1)) = vbTab Then
                If charCounter < lastChar Then
                  If textAsCharArray(charCounter + 1) = " "c OrElse CStr(textAsCharArray(charCounter + 1)) = vbTab OrElse CStr(textAsCharArray(charCounter + 1)) = """"c Then
                    AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                    HasLineContinuation = True
                    stringBuilder = ""
                    startOfStringPos = charCounter + 1
                  Else
                    stringBuilder = stringBuilder + currentChar
                  End If
                Else
                  AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                  HasLineContinuation = True
                  stringBuilder = ""
                  startOfStringPos = charCounter + 1
                End If
              Else
                stringBuilder = stringBuilder + currentChar
              End If
            Else
              If charCounter < lastChar Then
                If textAsCharArray(charCounter + 1) = " "c OrElse CStr(textAsCharArray(charCounter + 1)) = vbTab Then
                  AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                  HasLineContinuation = True
                  stringBuilder = ""
                  startOfStringPos = charCounter + 1
                Else
                  stringBuilder = stringBuilder + currentChar
                End If
              Else
                AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                HasLineContinuation = True
                stringBuilder = ""
                startOfStringPos = charCounter + 1
              End If
            End If
          Case ":"c
            ' Handles a named argument ":=". The pending name is stored in argumentName for
            ' StoreArgumentName to attach to the next token, and the loop skips the "=", so in
            ' "F(count:=3)" the token for 3 gets ArgumentName "count". Inside an attribute the
            ' name is also emitted as an IdentifierReferenceToken, followed by a ColonEqualsToken.
            If charCounter <> lastChar AndAlso CStr(textAsCharArray(charCounter + 1)) = "="c Then
              If inAttribute Then
                AddAttributeParameterNameToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                AddColonEqualsToken(charCounter, currentLogicalLine, inAttribute)
              End If
              argumentName = stringBuilder
              stringBuilder = ""
              charCounter = charCounter + 1
              startOfStringPos = charCounter + 1
            ElseIf Not inString AndAlso inAttribute Then
              stringBuilder = stringBuilder + currentChar
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              stringBuilder = ""
              startOfStringPos = charCounter + 1
            ElseIf charCounter > 0 Then
              ' A colon after whitespace is a statement separator: the current logical line is
              ' classified and closed, and a new one is chained after the result.
              If textAsCharArray(charCounter - 1) = " "c OrElse CStr(textAsCharArray(charCounter - 1)) = vbTab Then
                AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                Dim finishedLine As LogicalLine = FinishLogicalLine(currentLogicalLine, raiseErrorEvents)
                stringBuilder = ""
                startOfStringPos = charCounter + 1
                currentLogicalLine = New UndefinedLine(File, finishedLine, Me)
              Else
                ' A colon with no whitespace before it splits the line only if real code follows.
                ' For "a:b" the token "a:" is emitted and "b" starts a new logical line. For
                ' "Start:", or a colon followed by a comment or REM, the colon stays in the
                ' buffer, so "Start:" is one token on an unsplit line.
                Dim charsLeftTrimmed As String
                Try
                  ' Mid is one-based, so charCounter + 2 starts at the character right after the
                  ' colon.
                  charsLeftTrimmed = Mid(textNoWhitespace, charCounter + 2).Trim().ToUpper()
                Catch
                  charsLeftTrimmed = ""
                End Try
                If charsLeftTrimmed.Length > 0 AndAlso Not charsLeftTrimmed Like "'*" AndAlso Not IsRemark(charsLeftTrimmed) Then
                  stringBuilder = stringBuilder + currentChar
                  AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
                  Dim finishedLine As LogicalLine = FinishLogicalLine(currentLogicalLine, raiseErrorEvents)
                  stringBuilder = ""
                  startOfStringPos = charCounter + 1
                  currentLogicalLine = New UndefinedLine(File, finishedLine, Me)
                Else
                  stringBuilder = stringBuilder + currentChar
                End If
              End If
            Else
              ' A colon in the first position closes whatever logical line is current, including
              ' one carried over from a continued previous line.
              AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
              Dim finishedLine As LogicalLine = FinishLogicalLine(currentLogicalLine, raiseErrorEvents)
              stringBuilder = ""
              startOfStringPos = charCounter + 1
              currentLogicalLine = New UndefinedLine(File, finishedLine, Me)
            End If
          ' Whitespace only ends the pending word and produces no token of its own.
          Case vbTab
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case " "c
            AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
            stringBuilder = ""
            startOfStringPos = charCounter + 1
          Case Else
            ' Any other character extends the pending word.
            stringBuilder = stringBuilder & CStr(currentChar)
        End Select
      End If
    Next charCounter
    ' Flushes the last word, or a sign or operator that was held back for a following "=".
    AddToken(stringBuilder, startOfStringPos, currentLogicalLine, inAttribute)
    'This line is done.  Finish the last line, it's not.
    If currentLogicalLine.GetType Is GetType(vbtojs2003.UndefinedLine) AndAlso Not HasLineContinuation Then
      FinishLogicalLine(currentLogicalLine, raiseErrorEvents)
    End If
  End Sub

  ''' <summary>
  ''' Requires an UndefinedLine, since DirectCast throws for other types. ClassifyLine turns it into
  ''' the specific logical line, the token collection is pointed at that result, and the result is
  ''' appended to its parent's LogicalLines or, at top level, to the file's. Callers chain the next
  ''' UndefinedLine after the returned line.
  ''' </summary>
  Private Function FinishLogicalLine(ByVal l As LogicalLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
    Dim logical As LogicalLine = DirectCast(l, UndefinedLine).ClassifyLine(raiseErrorEvents)
    l.Tokens.Line = logical 'keeps the line alive.
    If IsNothing(logical.Parent) Then logical.File.LogicalLines.Add(logical) Else logical.Parent.LogicalLines.Add(logical)
    Return logical
  End Function

  ''' <summary>
  ''' Returns True for "REM" alone, or for REM followed by a space or tab, in any case: "Rem x"
  ''' passes, while "REMARK" and "RE" fail. Mid(sUpper, 4, 1) is the fourth character, because Mid
  ''' is one-based.
  ''' </summary>
  Private Function IsRemark(ByVal s As String) As Boolean
    Dim sUpper As String = UCase(s)
    If s.Length < 3 Then
      Return False
    ElseIf s.Length = 3 Then
      If sUpper = "REM" Then
        Return True
      Else
        Return False
      End If
    End If
    If Left(sUpper, 3) = "REM" AndAlso (Mid(sUpper, 4, 1) = " "c OrElse Mid(sUpper, 4, 1) = vbTab) Then
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' Hands a pending ":=" name to exactly one token and then clears it. The field belongs to this
  ''' instance, so a name is never carried to the next physical line.
  ''' </summary>
  Private Sub StoreArgumentName(ByVal t As Token)
    If argumentName <> "" Then
      t.ArgumentName = argumentName
      argumentName = ""
    End If
  End Sub
  ''' <summary>
  ''' Each token is recorded in both this physical line's Tokens and the logical line's Tokens, so
  ''' both views list it in reading order. The argument name is attached before either add.
  ''' </summary>
  Private Sub AddTokenToCollection(ByVal t As Token, ByVal logicalLine As LogicalLine)
    StoreArgumentName(t)
    Tokens.Add(t)
    logicalLine.Tokens.Add(t)
  End Sub

#Region "Add Token Methods"
  ''' <summary>
  ''' Empty text is ignored, which lets every delimiter flush the buffer unconditionally. The
  ''' token's index is the logical line's current count, the slot it will take. ClassifyToken picks
  ''' the concrete token type, and a Nothing result adds nothing.
  ''' </summary>
  Private Sub AddToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If token.Length = 0 OrElse IsNothing(logicalLine) Then Exit Sub
    Dim ut As New UndefinedToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
    Dim cst As Token = ut.ClassifyToken
    If Not IsNothing(cst) Then
      AddTokenToCollection(cst, logicalLine)
    End If
  End Sub

  ''' <summary>
  ''' There is no empty check here, so "" still yields a StringToken with empty text.
  ''' </summary>
  Private Sub AddStringToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim st As New StringToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
    AddTokenToCollection(st, logicalLine)
  End Sub

  Private Sub AddAttributeToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim st As New AttributeToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
    AddTokenToCollection(st, logicalLine)
  End Sub

  Private Sub AddArrayEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim ct As New ArrayEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddArrayStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim ct As New ArrayStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddAttributeEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim ct As New AttributeEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddAttributeParameterNameToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim ct As New IdentifierReferenceToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddAttributeStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim ct As New AttributeStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub

  Private Sub AddConcatenationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    Dim st As New ConcatenationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(st, logicalLine)
  End Sub

  Private Sub AddDateToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal InAttribute As Boolean)
    Dim st As New DateToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, InAttribute)
    AddTokenToCollection(st, logicalLine)
  End Sub

  Private Sub AddBlankToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)

    ' Any exception from building or adding the blank token is caught and discarded, so an empty
    ' line cannot stop Parse.
    Try
      If IsNothing(logicalLine) = True Then Exit Sub
      Dim st As New BlankToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
      AddTokenToCollection(st, logicalLine)
    Catch ex As Exception

    End Try
  End Sub
  Private Sub AddCommaToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If IsNothing(logicalLine) = True Then Exit Sub
    Dim ct As New CommaToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddCommentToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If IsNothing(logicalLine) = True Then Exit Sub
    Dim ct As New CommentToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddColonEqualsToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
    If IsNothing(logicalLine) = True Then Exit Sub
    Dim ct As New ColonEqualsToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, inAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddLeftParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
    If IsNothing(logicalLine) = True Then Exit Sub
    Dim ct As New LeftParenToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, inAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddRightParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If IsNothing(logicalLine) Then Exit Sub
    Dim ct As New RightParenToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddLineContinuationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If IsNothing(logicalLine) Then Exit Sub
    Dim ct As New LineContinuationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
  Private Sub AddLineSplitToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
    If IsNothing(logicalLine) Then Exit Sub
    Dim ct As New LineSplitToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
    AddTokenToCollection(ct, logicalLine)
  End Sub
#End Region

  '''Gets a new logical line collection from the token collection.
  '''<returns>LogicalLineCollection</returns>
  Public ReadOnly Property LogicalLines() As LogicalLineCollection
    Get
      ' Built fresh on each read: walks this line's tokens and adds each token's logical line
      ' whenever it differs from the one before, so a line split by colons gives one entry per
      ' statement. If anything throws, the lines gathered so far are returned.
      Dim lines As New LogicalLineCollection
      Try
        Dim prevLine As LogicalLine = Nothing
        For Each t As Token In Tokens.Contents
          If Not prevLine Is t.LogicalLine Then
            prevLine = t.LogicalLine
            lines.Add(prevLine)
          End If
        Next
        Return lines
      Catch ex As Exception
        Return lines
      End Try
    End Get
  End Property

End Class 'PhysicalLine
