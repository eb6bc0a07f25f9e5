' Models one line of generated C-style output (braces, switch/case, foreach, catch) as a node in a
' doubly linked list, tied to the source LogicalLine it came from. Setting Text recomputes
' FirstWord through a shared cache, and nearly every Is*Statement test compares that uppercased
' first token. The list-walking methods build on those tests to convert switch/case sections into
' if/else blocks, comment out catch blocks, replace untranslatable lines with stubs, and hand out
' temporary variable names. Those methods relink nodes by hand, so each one sets both Next and
' Previous on the neighbours it touches.
Option Strict Off
Option Explicit On 


Public NotInheritable Class TargetLine
	Inherits vbtojs2003.VBConverterObject
	
       ''' <summary>
       ''' Cache shared by every instance, from a full line text to its uppercased first token.
       ''' FirstWordToUpper fills it, and nothing shown removes entries, so each distinct text ever
       ''' assigned stays in it.
       ''' </summary>
       Public Shared FirstWords As New Collections.Hashtable
       Public Sub New()

       End Sub
	
	''' <summary>
	''' Assigning through the Text property rather than m_Text makes FirstWord get computed at
	''' construction.
	''' </summary>
	Public Sub New(ByVal text As String, ByVal l As LogicalLine)
           Me.New()
           Me.Text = text
		Me.LogicalLine = l
	End Sub

       Private m_LineNumber As Integer
       Public Property LineNumber() As Integer
           Get
               LineNumber = m_LineNumber
           End Get
           Set(ByVal Value As Integer)
               m_LineNumber = Value
           End Set
       End Property

       ''' <summary>
       ''' UsedLines, AvailableLines, TempVarNames and Fixes all create an empty collection on first
       ''' read. Setting one to Nothing makes the next read hand back a fresh empty one.
       ''' </summary>
       Private m_UsedLines As Collections.Hashtable
       Public Property UsedLines() As Collections.Hashtable
           Get
               If IsNothing(m_UsedLines) Then
                   m_UsedLines = New Collections.Hashtable
               End If
               Return m_UsedLines
           End Get
           Set(ByVal Value As Collections.Hashtable)
               m_UsedLines = Value
           End Set
       End Property

       Private m_AvailableLines As Collections.Hashtable
       Public Property AvailableLines() As Collections.Hashtable
           Get
               If IsNothing(m_AvailableLines) Then
                   m_AvailableLines = New Collections.Hashtable
               End If
               Return m_AvailableLines
           End Get
           Set(ByVal Value As Collections.Hashtable)
               m_AvailableLines = Value
           End Set
       End Property

       ''' <summary>
       ''' MakeTempVarName reads and fills this table on the routine's header line to track the
       ''' names already given out in that routine.
       ''' </summary>
       Private m_TempVarNames As Collections.Hashtable
       Public Property TempVarNames() As Collections.Hashtable
           Get
               If IsNothing(m_TempVarNames) Then
                   m_TempVarNames = New Collections.Hashtable
               End If
               Return m_TempVarNames
           End Get
           Set(ByVal Value As Collections.Hashtable)
               m_TempVarNames = Value
           End Set
       End Property

       ''' <summary>
       ''' Each setter changes only this node's own link. Code that inserts or removes lines must
       ''' also set the neighbour's opposite link, as the rewrite methods below do.
       ''' </summary>
       Private m_NextTargetLine As TargetLine
	Public Property NextTargetLine() As TargetLine
		Get
               NextTargetLine = m_NextTargetLine
		End Get
		Set(ByVal Value As TargetLine)
               m_NextTargetLine = Value
           End Set
	End Property
       Private m_PreviousTargetLine As TargetLine
       Public Property PreviousTargetLine() As TargetLine
           Get
               PreviousTargetLine = m_PreviousTargetLine
           End Get
           Set(ByVal Value As TargetLine)
               m_PreviousTargetLine = Value
           End Set
       End Property

       ''' <summary>
       ''' Walks backwards past blank lines and lines whose first token starts with "//", and
       ''' returns the first line with real code. If the start of the list is reached, tl is Nothing
       ''' at the final assignment, so the result is Nothing.
       ''' </summary>
       Public Function PreviousSignificantTargetLine() As TargetLine
           Try
               Dim tl As TargetLine = Me.PreviousTargetLine

               Do While Not tl Is Nothing
                   If tl.Text.Trim <> "" And Not tl.IsCommentStatement Then
                       PreviousSignificantTargetLine = tl
                       Exit Function
                   End If
                   tl = tl.PreviousTargetLine
               Loop

               PreviousSignificantTargetLine = tl
           Catch e As Exception
               HandleException(e)
               PreviousSignificantTargetLine = Nothing
           End Try
       End Function

       Private m_Fixes As CompilerErrorFixCollection
       Public Property Fixes() As CompilerErrorFixCollection
           Get
               If IsNothing(m_Fixes) Then
                   m_Fixes = New CompilerErrorFixCollection
               End If
               Return m_Fixes
           End Get
           Set(ByVal Value As CompilerErrorFixCollection)
               m_Fixes = Value
           End Set
       End Property

       Private m_LogicalLine As LogicalLine
       Public Property LogicalLine() As LogicalLine
           Get
               LogicalLine = m_LogicalLine
           End Get
           Set(ByVal Value As LogicalLine)
               m_LogicalLine = Value
           End Set
       End Property

       ''' <summary>
       ''' Text is meant to be changed only through the property. Writing m_Text directly would
       ''' leave FirstWord describing the old text.
       ''' </summary>
       Private m_Text As String
	Public Property Text() As String
		Get
               Text = m_Text
		End Get
		Set(ByVal Value As String)
               m_Text = Value
               FirstWord = FirstWordToUpper()
           End Set
	End Property
       Private m_FirstWord As String
       Public Property FirstWord() As String
           Get
               FirstWord = m_FirstWord
           End Get
           Set(ByVal Value As String)
               m_FirstWord = Value
           End Set
       End Property

       ''' <summary>
       ''' Looks the text up in the shared cache first. On a miss it turns tabs and CRLFs into
       ''' spaces, trims, splits on single spaces and uppercases token 0, so "\tcase 3:" gives
       ''' "CASE" and "default:" gives "DEFAULT:". A Nothing text makes the Hashtable key lookup
       ''' throw, which is caught and yields "".
       ''' </summary>
       Private Function FirstWordToUpper() As String
           Try
               Dim s As String = Me.Text
               If FirstWords.ContainsKey(Me.m_Text) Then
                   Return FirstWords.Item(Me.m_Text).ToString
               End If
               If s = "" Then
                   FirstWords.Add(Me.m_Text, "")
                   Return ""
               End If
               s = Replace(s, vbTab, " ")
               s = Replace(s, vbCrLf, " ")
               If IsNothing(s) Then
                   FirstWords.Add(Me.m_Text, "")
                   Return ""
               End If
               s = Trim(s)
               Dim tokens() As String = Split(s, " ")
               If UBound(tokens) >= 0 Then
                   Dim r As String = Trim(tokens(0)).ToUpper
                   FirstWords.Add(Me.m_Text, r)
                   Return r
               End If
               FirstWords.Add(Me.m_Text, "")
               Return ""
           Catch e As Exception
               HandleException(e)
               FirstWordToUpper = ""
           End Try

       End Function

	''' <summary>
	''' Unlike FirstWord, this is not cached and keeps its original case. Because the split is on
	''' single spaces, "case  3:" (two spaces) has an empty token 1 and returns "".
	''' </summary>
	Public Function SecondWord() As String
		Try
			Dim s As String = Me.Text

			s = Replace(s, vbTab, " ")
			s = Replace(s, vbCrLf, " ")
			If IsNothing(s) Then
				SecondWord = ""
				Exit Function
			End If
			s = Trim(s)
			Dim tokens() As String = Split(s, " ")
			If UBound(tokens) >= 1 Then
				SecondWord = Trim(tokens(1))
				Exit Function
			End If
			SecondWord = ""
		Catch e As Exception
			HandleException(Me.Project, e)
			SecondWord = ""
		End Try
	End Function

       Public Function Project() As VBProjectFile
           If Not IsNothing(Me.LogicalLine) Then
               Return Me.LogicalLine.Project
           Else
               Return Nothing
           End If
       End Function

	Public Function IsAssignmentStatement() As Boolean
           If Not Me.LogicalLine Is Nothing _
           AndAlso Me.LogicalLine.IsAssignmentLine Then
               Return True
           End If
           Return False
       End Function

	''' <summary>
	''' Only an exact first token of "CASE" matches, so "case 1:" qualifies but "case(1):" (first
	''' token "CASE(1):") does not.
	''' </summary>
	Public Function IsCaseStatement() As Boolean
		Try
			If Me.FirstWord = "CASE" Then
				IsCaseStatement = True
			Else
				IsCaseStatement = False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
			IsCaseStatement = False
		End Try
	End Function

	''' <summary>
	''' Decides whether this line is the last one in a case section. It is, if the next line starts
	''' another case or the default label, or if there is no next line. A line that itself opens
	''' with "{" is excluded first.
	''' </summary>
	Public Function IsCaseEndingStatement() As Boolean
		If Me.IsStartingBracket Then
			Return False
		End If

		Dim tl As TargetLine = Me.NextTargetLine
		If IsNothing(tl) Then
			Return True
		End If
		If tl.IsCaseStatement OrElse tl.IsDefaultStatement Then
			Return True
		End If
           Return False

	End Function
	
	''' <summary>
	''' Looks only at the last non-space character, so "if (a) {" is true, while "{ // open" is
	''' false.
	''' </summary>
	Public Function EndsWithStartingBracket() As Boolean
		Dim s As String = Trim(Me.Text)
		If s.Length = 0 Then
			Return False
		End If
		If Right(s, 1) = "{" Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Function IsEndSelectStatement() As Boolean
		Try
               If IsNothing(Me.LogicalLine) Then
                   Return False
               End If
               If Me.LogicalLine.IsEndSelectLine Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
			Return False
		End Try
	End Function

	''' <summary>
	''' A label is any first token ending in ":", for example "retry:" giving "RETRY:". "default:"
	''' and blank lines are excluded explicitly, and comment lines such as "//note:" are excluded by
	''' the comment test.
	''' </summary>
	Public Function IsLabelStatement() As Boolean
		Try
			Select Case Me.FirstWord
				Case "DEFAULT:"
					Return False
				Case ""
					Return False
			End Select

               If Right(Me.FirstWord, 1) = ":" AndAlso Not Me.IsCommentStatement Then
				Return True
			Else
				Return False
			End If

		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try

	End Function

	''' <summary>
	''' Uses only the first token, so a line of code with a trailing "// ..." comment does not count
	''' as a comment line.
	''' </summary>
	Public Function IsCommentStatement() As Boolean
		Try
			If Me.FirstWord Like "//*" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	''' <summary>
	''' Like the other Is*Statement tests below, this compares the uppercased first token, so the
	''' target text's own casing does not matter. Braces or parentheses glued to the keyword (for
	''' example "catch(Exception e)") change the token and stop the match.
	''' </summary>
	Public Function IsCatchStatement() As Boolean
		Try
			If Me.FirstWord = "CATCH" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	Public Function IsSwitchStatement() As Boolean
		Try
			If Me.FirstWord = "SWITCH" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	Public Function IsReturnStatement() As Boolean
		Try
			If Me.FirstWord = "RETURN" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	Public Function IsDefaultStatement() As Boolean
		Try
			If Me.FirstWord = "DEFAULT:" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	Public Function IsUsingStatement() As Boolean
		Try
			If Me.FirstWord = "USING" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	Public Function IsIfStatement() As Boolean
		Try
			If Me.FirstWord = "IF" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
       End Function
       Public Function IsElseStatement() As Boolean
           Try
               If Me.FirstWord = "ELSE" Then
                   Return True
               Else
                   Return False
               End If
           Catch e As Exception
               HandleException(Me.Project, e)
               Return False
           End Try
       End Function

       Public Function IsForEachStatement() As Boolean
		Try
			If Me.FirstWord = "FOREACH" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

	''' <summary>
	''' True only when "{" is the whole first token, so a brace at the end of "if (a) {" is not seen
	''' here. EndsWithStartingBracket covers that case.
	''' </summary>
	Public Function IsStartingBracket() As Boolean
		Try
			If Me.FirstWord = "{" Then
				Return True
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Me.Project, e)
               Return False
		End Try
	End Function

       Public Function IsEndingBracket() As Boolean
           Try
               If Me.FirstWord = "}" Then
                   Return True
               Else
                   Return False
               End If
           Catch e As Exception
               HandleException(Me.Project, e)
               Return False
           End Try
       End Function

       ''' <summary>
       ''' The length check comes first so that an empty first word returns False before Left is
       ''' taken.
       ''' </summary>
       Public Function IsConditionalCompilationStatement() As Boolean
           If Me.FirstWord.Length = 0 Then
               Return False
           End If
           If Left(Me.FirstWord, 1) = "#" Then
               Return True
           Else
               Return False
           End If

       End Function

	''' <summary>
	''' Passes everything after the first "(" to ExpressionStartingAt. With no "(" in the line,
	''' InStr gives 0 and Mid(text, 1) passes the whole text.
	''' </summary>
	Private Function SwitchExpression() As String
		Try
			Dim i As Integer = InStr(Me.Text, "(")
			SwitchExpression = ExpressionStartingAt(Mid(Me.Text, i + 1))
		Catch e As Exception
			HandleException(Me.Project, e)
			SwitchExpression = ""
		End Try
	End Function

       ''' <summary>
       ''' Takes the text between "case" and the first ":". For "case 3:", i=1 and j=7, so Mid(text,
       ''' 5, 2) is " 3", which is trimmed to "3".
       ''' </summary>
       Private Function CaseExpression() As String
           Try
               Dim i As Integer = InStr(Me.Text, "case")
               Dim j As Integer = InStr(Me.Text, ":")
               Dim e As String = Mid(Me.Text, i + 4, j - i - 4)

               Return Trim(e)
           Catch e As Exception
               HandleException(Me.Project, e)
               Return ""
           End Try
       End Function

	''' <summary>
	''' Comments out this catch line and then every following line until the braces balance. lc
	''' starts at 0, the catch's "{" raises it to 1, and its matching "}" brings it back to 0 and
	''' ends the walk. Returns False, after a debugger break, if the list runs out first.
	''' </summary>
	Public Function CommentOutCatchBlock() As Boolean
		If Not Me.IsCatchStatement Then
			Return False
		End If
		Dim tl As TargetLine
		Dim lc As Integer = 0 'level of brackets
		Me.CommentOutLine()
		tl = Me.NextTargetLine
		Do
               ' The brace tests must run before CommentOutLine. Afterwards the first token
               ' becomes "//{" or "//}" and would no longer count.
               If tl.IsStartingBracket Then lc += 1
               If tl.IsEndingBracket Then
                   lc -= 1
                   If lc = 0 Then
                       tl.CommentOutLine()
                       Return True
                   End If
               End If
               tl.CommentOutLine()
               tl = tl.NextTargetLine
               If tl Is Nothing Then
                   System.Diagnostics.Debugger.Break()
                   Return False
               End If
           Loop
       End Function

	''' <summary>
	''' Returns the nearest earlier line whose first token is SWITCH, without regard to brace depth.
	''' If this line has no previous line, the first test throws, and the handler turns that into
	''' Nothing.
	''' </summary>
	Private Function FindPrevSwitchStatement() As TargetLine
		Try
			Dim i As TargetLine = Me.PreviousTargetLine
			Do Until i.IsSwitchStatement
				i = i.PreviousTargetLine
				If IsNothing(i) Then
					Return Nothing
				End If
			Loop
			Return i
		Catch e As Exception
			HandleException(Me.Project, e)
			FindPrevSwitchStatement = Nothing
		End Try
	End Function

	''' <summary>
	''' Collects the body of this case, meaning the lines after the label, stopping before the next
	''' case or default label at depth 0 or at the switch's closing "}" (depth -1). For "case 1:",
	''' "a();", "break;", "case 2:", the result is [a();, break;]. Braces of nested blocks raise and
	''' lower iSubLevel so that their contents are kept.
	''' </summary>
	Public Function FindCaseBlock() As ArrayList
		Dim a As New ArrayList
		Try
			Dim tl As TargetLine = Me.NextTargetLine
			Dim iSubLevel As Integer = 0
			Do While Not IsNothing(tl)

                   If tl.IsStartingBracket Then iSubLevel += 1
                   If tl.IsEndingBracket Then
                       iSubLevel -= 1
                       If iSubLevel = -1 Then Exit Do 'end select
                   End If

                   If tl.IsCaseStatement AndAlso iSubLevel = 0 Then Exit Do 'we've reached the next case statement
                   If tl.IsDefaultStatement AndAlso iSubLevel = 0 Then Exit Do 'we've reached the default statement
                   a.Add(tl)
                   tl = tl.NextTargetLine
               Loop
               Return a
		Catch e As Exception
			HandleException(Me.Project, e)
               Return a
		End Try
	End Function

       ''' <summary>
       ''' Runs the same scan as FindCaseBlock, starting from a default label.
       ''' </summary>
       Public Function FindDefaultBlock() As ArrayList
           Dim a As New ArrayList
           Try
               Dim tl As TargetLine = Me.NextTargetLine
               Dim iSubLevel As Integer = 0
               Do While Not IsNothing(tl)

                   If tl.IsStartingBracket Then iSubLevel += 1
                   If tl.IsEndingBracket Then
                       iSubLevel -= 1
                       If iSubLevel = -1 Then Exit Do 'end select
                   End If

                   If tl.IsCaseStatement AndAlso iSubLevel = 0 Then Exit Do 'we've reached the next case statement
                   If tl.IsDefaultStatement AndAlso iSubLevel = 0 Then Exit Do 'we've reached the default statement
                   a.Add(tl)
                   tl = tl.NextTargetLine
               Loop
               Return a
           Catch e As Exception
               HandleException(Me.Project, e)
               Return a
           End Try
       End Function

       ''' <summary>
       ''' Returns whichever comes first at depth 0: the default label or the switch's closing "}"
       ''' (where depth drops to -1). Returns Nothing only if the list ends first.
       ''' </summary>
       Private Function FindDefaultStatement() As TargetLine
		'must be called immediately after a successful call to FindCaseBlock
		Dim tl As TargetLine = Me.NextTargetLine
           Dim iSubLevel As Integer = 0
           Do While Not IsNothing(tl)
               If tl.IsStartingBracket Then iSubLevel += 1
               If tl.IsEndingBracket Then
                   iSubLevel -= 1
                   If iSubLevel = -1 Then Return tl 'end select
               End If

               If tl.IsDefaultStatement AndAlso iSubLevel = 0 Then Return tl
               tl = tl.NextTargetLine
		Loop
		Return Nothing
	End Function

	''' <summary>
	''' Moves this case out of the switch as an if block. The new lines are the if line, "{", the
	''' case body and "}". The label and its body are unlinked by joining the line before the label
	''' to the line after the body. The block is then placed right after the default label, or just
	''' before the closing "}" behind a new "default:" label when the switch has none.
	''' </summary>
	Public Sub ChangeCaseStatementToIfBlock()
		Dim i As TargetLine = Me.FindPrevSwitchStatement
		If IsNothing(i) Then
			Exit Sub
		End If
		Dim s As String = MakeIfStatementFromCase(i.SwitchExpression, Me.CaseExpression)

		Dim tl0 As New TargetLine(s, Me.LogicalLine)
		Dim tlc As New TargetLineCollection
		tlc.Add(tl0)
		tlc.Add(New TargetLine("{", Me.LogicalLine))
		Dim a As ArrayList = Me.FindCaseBlock
           Dim tl As TargetLine

           For Each tl In a
               tlc.Add(tl)
           Next
		tlc.Add(New TargetLine("}", Me.LogicalLine))
		' Only tl1 and tl2 are relinked. The label and its body keep their old links, which is
		' what lets FindDefaultStatement, called from Me next, still walk through the old body
		' into the rest of the switch.
		Dim tl1 As TargetLine = Me.PreviousTargetLine
		Dim tl2 As TargetLine = CType(a.Item(a.Count - 1), TargetLine).NextTargetLine
		tl1.NextTargetLine = tl2
		If Not IsNothing(tl2) Then tl2.PreviousTargetLine = tl1
		Dim defaultsl As TargetLine = Me.FindDefaultStatement
		If IsNothing(defaultsl) Then
			Exit Sub
		End If
		' With no default label, the scan stops on the closing brace. A "default:" line is put at
		' the head of the new block so that the moved code is reached only in the default case.
		If defaultsl.IsEndingBracket Then
			tlc.Contents.Insert(0, New TargetLine("default:", Me.LogicalLine))
		End If
		If defaultsl.IsEndingBracket Then
			tl1 = defaultsl.PreviousTargetLine
			tl2 = defaultsl
		Else
			tl1 = defaultsl
			tl2 = defaultsl.NextTargetLine
		End If
           ' SetPrevNext is called on the collection before only its two ends are spliced between
           ' tl1 and tl2.
           tlc.SetPrevNext()
		CType(tlc.First, TargetLine).PreviousTargetLine = tl1
		tl1.NextTargetLine = tlc.First
		CType(tlc.Last, TargetLine).NextTargetLine = tl2
		tl2.PreviousTargetLine = tlc.Last
	End Sub

       ''' <summary>
       ''' Rewrites this case section in place. The label line becomes the if (or "else if") line,
       ''' and a "{" is linked after it. A trailing "break;" becomes the closing "}", or a new "}"
       ''' is linked after the last body line. Returns Nothing when no switch is found or the body
       ''' is empty. Otherwise it returns the closing line so the caller can continue from there.
       ''' </summary>
       Public Function ChangeCaseStatementToIfBlockInPlace(ByVal makeElseIf As Boolean) As TargetLine
           Dim prevSwitchTL As TargetLine = Me.FindPrevSwitchStatement
           If IsNothing(prevSwitchTL) Then
               Return Nothing
           End If
           Dim s As String = MakeIfStatementFromCase(prevSwitchTL.SwitchExpression, Me.CaseExpression)
           If makeElseIf Then s = "else " & s
           Dim a As ArrayList = Me.FindCaseBlock
           If a.Count = 0 Then Return Nothing
           Me.Text = s
           Dim groupTL As New TargetLine("{", Me.LogicalLine)
           groupTL.NextTargetLine = Me.NextTargetLine
           ' This is safe because the body is non-empty, so Me has a next line.
           groupTL.NextTargetLine.PreviousTargetLine = groupTL
           groupTL.PreviousTargetLine = Me
           Me.NextTargetLine = groupTL

           Dim result As TargetLine = CType(a.Item(a.Count - 1), TargetLine)

           'examine the last line of the block to make sure it is a break
           Dim myLastTL As TargetLine = result
           ' Trailing blank lines are stepped over so that a "break;" followed by empty lines is
           ' still turned into the closing brace.
           Do While myLastTL.Text.Trim.Length = 0
               myLastTL = myLastTL.PreviousTargetLine
               If IsNothing(myLastTL) Then
                   System.Diagnostics.Debugger.Break()
               End If
           Loop
           ' Only a line that is exactly "break;" (ignoring case and surrounding space) becomes
           ' the closing "}". Any other last line, such as "break; // done", stays and a new "}"
           ' is linked in after the block.
           If myLastTL.Text.Trim.ToUpper = "BREAK;" Then
               myLastTL.Text = "}"
           Else
               ' The new brace goes after the last collected line itself (result), which may be
               ' blank, rather than after the last non-blank line.
               Dim closeTL As New TargetLine("}", result.LogicalLine)
               closeTL.NextTargetLine = result.NextTargetLine
               If Not IsNothing(closeTL.NextTargetLine) Then closeTL.NextTargetLine.PreviousTargetLine = closeTL
               closeTL.PreviousTargetLine = result
               result.NextTargetLine = closeTL
               result = closeTL
           End If

           Return result
       End Function

       ''' <summary>
       ''' Same rewrite for the default label. The text becomes "else", the body gets a "{" after
       ''' the label, and the final "break;" turns into "}" or a new "}" is appended. Blank trailing
       ''' lines are not skipped, and the body list is indexed without a count check, so the default
       ''' section needs at least one line after the label.
       ''' </summary>
       Public Function ChangeDefaultStatementToElseBlock() As TargetLine
           Me.Text = "else"
           Dim a As ArrayList = Me.FindDefaultBlock
           Dim groupTL As New TargetLine("{", Me.LogicalLine)
           groupTL.NextTargetLine = Me.NextTargetLine
           groupTL.NextTargetLine.PreviousTargetLine = groupTL
           groupTL.PreviousTargetLine = Me
           Me.NextTargetLine = groupTL

           Dim result As TargetLine = CType(a.Item(a.Count - 1), TargetLine)
           'examine the last line of the block to make sure it is a break
           Dim myLastTL As TargetLine = result
           If myLastTL.Text.Trim.ToUpper = "BREAK;" Then
               myLastTL.Text = "}"
               Return myLastTL
           Else
               myLastTL = New TargetLine("}", myLastTL.LogicalLine)
           End If
           myLastTL.NextTargetLine = result.NextTargetLine
           myLastTL.NextTargetLine.PreviousTargetLine = myLastTL
           myLastTL.PreviousTargetLine = result
           result.NextTargetLine = myLastTL

           Return myLastTL
       End Function

       ''' <summary>
       ''' Finds the first later line that is a "}" and whose LogicalLine is an end-of-routine line,
       ''' meaning the brace that closes the function.
       ''' </summary>
       Public Function FindEndOfFunction() As TargetLine
           Dim tl As TargetLine = Me.NextTargetLine

           Do While Not IsNothing(tl)
               Dim ll As LogicalLine = tl.LogicalLine
               If Not IsNothing(ll) AndAlso ll.IsEndRoutineLine AndAlso tl.IsEndingBracket Then
                   Return tl
               End If
               tl = tl.NextTargetLine
           Loop
           Return Nothing
       End Function

       Public Function IsRoutineLine() As Boolean
		If IsNothing(Me.LogicalLine) Then
			Return False
		Else
               Return Me.LogicalLine.IsRoutineLineAbstract
           End If
	End Function
	
	Public Overrides Function IsInterfaceLine() As Boolean
		If IsNothing(Me.LogicalLine) Then
			Return False
		Else
			Return Me.LogicalLine.IsInterfaceLine
		End If
	End Function
	
	''' <summary>
	''' Scans backwards to the nearest routine header. Routine ends are not checked, so the search
	''' is by position only.
	''' </summary>
	Public Function ContainingRoutineLine() As TargetLine
		Dim tl As TargetLine = Me.PreviousTargetLine
		Do While Not IsNothing(tl)
			If tl.IsRoutineLine Then
				Return tl
			End If
			tl = tl.PreviousTargetLine
		Loop
		Return Nothing
	End Function

	''' <summary>
	''' Splits the enclosing foreach line on spaces and returns the token just before "in". For
	''' "foreach (int obj in myCollection)", that is "obj".
	''' </summary>
	Public Function ContainingForEachVariable() As String
		Try
			Dim tl As TargetLine = Me.ContainingForEachLine
			If tl Is Nothing Then
				Return ""
			End If
               Dim tokens() As String = tl.Text.Split(" "c) '("foreach (int obj in myCollection)")
			For i As Integer = 0 To UBound(tokens)
				If tokens(i) = "in" Then
					Return tokens(i - 1)
				End If
			Next i
			Return ""
		Catch e As Exception
			HandleException(e)
               Return ""
		End Try
	End Function
	
	''' <summary>
	''' The backward scan stops at the first routine header, so a foreach in an earlier routine is
	''' not found. Brace depth is not checked.
	''' </summary>
	Public Function ContainingForEachLine() As TargetLine
		Dim tl As TargetLine = Me.PreviousTargetLine
		While Not tl Is Nothing
			If tl.IsRoutineLine Then
				Return Nothing
			End If
			If tl.IsForEachStatement Then
				Return tl
			End If
			tl = tl.PreviousTargetLine
           End While
           Return Nothing
	End Function
	
	Public Function ContainingInterfaceLine() As TargetLine
		Dim tl As TargetLine = Me.PreviousTargetLine
		Do While Not IsNothing(tl)
			If tl.IsInterfaceLine Then
				Return tl
			End If
			tl = tl.PreviousTargetLine
		Loop
		Return Nothing
	End Function

	''' <summary>
	''' Strips ".", " ", "-", "[" and "]", so "obj.Items[0]" becomes "objItems0". Inside a routine,
	''' the name is recorded on the header line. Repeats get a numeric suffix starting at 2, so
	''' later calls give "objItems02" and then "objItems03". Outside any routine, the stripped name
	''' is returned unrecorded. Hashtable keys are case-sensitive, so "Foo" and "foo" are tracked
	''' separately.
	''' </summary>
	Public Function MakeTempVarName(ByVal desiredName As String) As String
		Dim tl As TargetLine = Me.ContainingRoutineLine
		Dim s As String = desiredName
		s = Replace(s, ".", "")
		s = Replace(s, " ", "")
		s = Replace(s, "-", "")
		'get rid of array indexes
		s = Replace(s, "[", "")
		s = Replace(s, "]", "")
		If IsNothing(tl) Then
			Return s
		End If
		If Not tl.TempVarNames.ContainsKey(s) Then
               tl.TempVarNames.Add(s, s)
               Return s
           End If
           'uh-oh, s already exists.  find a unique variant of s
           Dim i As Integer = 2
           Do While tl.TempVarNames.ContainsKey(s & i.ToString)
               i += 1
           Loop
           Dim result As String = s & i.ToString
           tl.TempVarNames.Add(result, result)
           Return result
	End Function

	''' <summary>
	''' No space is added, so "}" becomes "//}". The Text setter recomputes FirstWord, and from then
	''' on the line tests as a comment and not as a brace.
	''' </summary>
	Public Sub CommentOutLine()
		Me.Text = "//" & Me.Text
	End Sub

 
       ''' <summary>
       ''' "private int x;" becomes "public int x;" (Mid from 9 skips "private "). A line starting
       ''' with "protected " is rebuilt with the same prefix, and anything else gets "public " put
       ''' in front.
       ''' </summary>
       Public Sub ForcePublic()
           Dim s As String = Me.Text.Trim
           If s Like "public *" Then
               Exit Sub
           End If

           If s Like "private *" Then
               s = "public " & Mid(s, 9)
           ElseIf s Like "protected *" Then
               s = "protected " & Mid(s, 11)
           Else
               s = "public " & s
           End If
           Me.Text = s
       End Sub

	''' <summary>
	''' Unlinks only when both neighbours exist, so the first or last line of a list is left in
	''' place. The removed node keeps its own links.
	''' </summary>
	Public Sub Delete()
		If Me.NextTargetLine Is Nothing Or Me.PreviousTargetLine Is Nothing Then
			Exit Sub
		End If
		Me.NextTargetLine.PreviousTargetLine = Me.PreviousTargetLine
		Me.PreviousTargetLine.NextTargetLine = Me.NextTargetLine
	End Sub
       
       ''' <summary>
       ''' Set by CommentOutCompilerError as soon as it starts, even when the line kind is not
       ''' handled and the text stays the same.
       ''' </summary>
       Public IsStub As Boolean
	''' <summary>
	''' Uses this line's LogicalLine, or else the previous line's. Control-flow headers are replaced
	''' by always-valid placeholders such as "if (true)" so that their braces still pair up.
	''' Assignments and declarations get their own stub lines. Each replaced line raises a
	''' conversion warning on the project.
	''' </summary>
	Public Sub CommentOutCompilerError()
		Try
               Me.IsStub = True

               'identify what line to use
               Dim ll As LogicalLine = Me.LogicalLine
               If ll Is Nothing Then
                   Dim tl As TargetLine = Me.PreviousTargetLine
                   If Not tl Is Nothing Then
                       ll = tl.LogicalLine
                   End If
               End If
               If ll Is Nothing Then
                   Exit Sub
               End If

               Dim s As String
               'generate the commentforcompilererror
               If ll.IsAddHandlerLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsAssignmentLine Then
                   Dim al As AssignmentLine = CType(ll, AssignmentLine)
                   s = al.CreateStubLine
               ElseIf ll.IsAttributeLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsConditionalLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsContinueLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsElseIfLine Then
                   s = Me.CommentForCompilerError("else if (true)")
               ElseIf ll.IsForLine Then
                   s = Me.CommentForCompilerError("for (int placeHolder = 0; placeHolder < 10; placeHolder++)")
               ElseIf ll.IsImportsLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsIfThenLine Then
                   s = Me.CommentForCompilerError("if (true)")
               ElseIf ll.IsOptionLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsRemoveHandlerLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsReturnLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsRoutineCallLine Then
                   s = Me.CommentForCompilerError
               ElseIf ll.IsVariableConstantDeclarationLine Then
                   Dim vl As VariableConstantDeclarationLine = CType(ll, VariableConstantDeclarationLine)
                   s = vl.CreateStubLine
               ElseIf ll.IsWhileLine Then
                   s = Me.CommentForCompilerError("while (true)")
               Else
                   Exit Sub
               End If
               ' Only the first target line of the logical line takes the replacement. Any other
               ' line produced from it, including one that borrowed the previous line's
               ' LogicalLine, is commented out with the warning suffix.
               If Me Is ll.TargetLines.Item(0) Then
                   Me.Text = s
               Else
                   Me.Text = "// " & Me.Text.Trim & " // LorneRex Warning: THIS LINE MUST BE UNCOMMENTED AND MANUALLY FIXED."
               End If
               If Not Me.Project Is Nothing Then
                   Me.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningCannotConvertLine, Nothing, Nothing, "")
               End If
           Catch e As Exception
               HandleException(e)
           End Try
       End Sub
	''' <summary>
	''' Appends a warning comment carrying this line's own LogicalLine rendering to the placeholder
	''' statement.
	''' </summary>
	Private Function CommentForCompilerError(ByVal replacementLine As String) As String
		Try
			Return replacementLine & " // LorneRex Warning: THIS LINE MUST BE REPLACED BY A CORRECTED VERSION OF: " & Me.LogicalLine.ToTargetLanguage("")

		Catch e As Exception
			HandleException(e)
		End Try
	End Function
	''' <summary>
	''' Falls back to the trimmed line text when there is no LogicalLine. A multi-line rendering is
	''' split on CRLF, and each part is commented separately and rejoined. So "a" CRLF "b" becomes
	''' two lines, each of the form "// x // ..." with the warning suffix.
	''' </summary>
	Public Function CommentForCompilerError() As String
		Try
               Dim s As String
               If LogicalLine Is Nothing Then
                   s = Me.Text.Trim
               Else
                   s = LogicalLine.ToTargetLanguage("")
               End If

               Dim result As String = ""
               For Each x As String In Split(s, vbCrLf)
                   If result.Length > 0 Then result &= vbCrLf
                   result &= "// " & x & " // LorneRex Warning: THIS LINE MUST BE UNCOMMENTED AND MANUALLY FIXED."
               Next
               Return result
           Catch e As Exception
               HandleException(e)
           End Try
       End Function

   End Class
