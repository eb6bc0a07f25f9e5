Imports System.Text
Imports VB = Microsoft.VisualBasic

'This class is a collection of target code lines.

Public NotInheritable Class TargetLineCollection
    Inherits VBConverterObjectCollection

    Public Overloads Sub Add(ByVal t As TargetLine)
        Contents.Add(t)
    End Sub

    ''' <summary>
    ''' Text holding CRLFs becomes one target line per part, each tied to l.
    ''' </summary>
    Public Overloads Sub Add(ByVal text As String, Optional ByVal l As LogicalLine = Nothing)
        'l = optional logical line reference
        Dim strings() As String
        Dim s As String
        Dim tl As TargetLine

        strings = Split(text, vbCrLf)
        For Each s In strings
            tl = New TargetLine(s, l)
            Contents.Add(tl)
        Next
    End Sub

    ''' <summary>
    ''' Replaces only the first target line of l with a fresh conversion, which may span several
    ''' lines. The later lines of l keep their old text but no logical line. The result is built in
    ''' a new collection and swapped in only after links and numbers are rebuilt.
    ''' </summary>
    Public Function ReconvertLogicalLine(ByVal l As LogicalLine) As Boolean
        'Reconverts the target lines associated with logical line of code l
        'Returns true iff l is found
        Dim tlc As TargetLineCollection
        Dim tl As TargetLine
        Dim b As Boolean

        Try
            tlc = New TargetLineCollection
            b = False

            For Each tl In Contents
                If IsNothing(tl.LogicalLine) = False Then
                    If tl.LogicalLine Is l Then
                        If b = False Then
                            tlc.Add(l.ToTargetLanguage(""), l)
                            b = True
                        Else
                            ' These lines lose their link to l, so a later reconvert of l starts
                            ' from the new lines only.
                            tlc.Add(tl.Text)
                        End If
                    Else
                        tlc.Add(tl)
                    End If
                Else
                    tlc.Add(tl)
                End If
            Next

            tlc.SetPrevNext()
            Contents = tlc.Contents
            Return b
        Catch e As Exception
            ModMain.HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A logical line takes the number of its first target line. For example, a logical line at
    ''' positions 3, 4 and 5 gets TargetLineNbr 3.
    ''' </summary>
    Public Sub Renumber()
        'Renumbers the target lines based upon their position
        'in the contents, starting with 1.
        'Also adjusts the target line number associated with the logical line
        Dim tl As TargetLine
        Dim l As LogicalLine
        Dim i As Integer = 0
        Dim h As Hashtable = New Hashtable

        For Each tl In Contents
            i += 1
            tl.LineNumber = i
            l = tl.LogicalLine
            If IsNothing(l) = False Then
                If h.ContainsKey(l) Then
                    If i < CType(h(l), Integer) Then
                        h(l) = i
                    End If
                Else
                    h.Add(l, i)
                End If
            End If
        Next

        For Each l In h.Keys
            l.TargetLineNbr = CType(h(l), Integer)
        Next
    End Sub

    ''' <summary>
    ''' Links are rebuilt from list order, and renumbering follows so numbers match that order.
    ''' </summary>
    Public Sub SetPrevNext()
        'Sets the prev (and next) line references
        Dim i, count As Integer
        Dim tl, prev As TargetLine

        Me.TrimToSize()
        prev = Nothing
        count = ContentsCount
        For i = 0 To count - 1
            tl = CType(Contents.Item(i), TargetLine)
            If i > 0 Then tl.PreviousTargetLine = CType(Contents.Item(i - 1), TargetLine)
            If i < count - 1 Then tl.NextTargetLine = CType(Contents.Item(i + 1), TargetLine)
        Next

        Renumber()
    End Sub

    ''' <summary>
    ''' Lines no longer reachable through NextTargetLine from the first line are dropped, and
    ''' numbers are refreshed afterwards.
    ''' </summary>
    Public Sub PackLines()
        'Rebuilds the contents by following the next line references
        'starting with the first line
        Dim newcoll As TargetLineCollection
        Dim tl As TargetLine

        newcoll = New TargetLineCollection

        tl = CType(First, TargetLine)
        Do Until IsNothing(tl)
            newcoll.Add(tl)
            tl = tl.NextTargetLine
        Loop
        Contents = newcoll.Contents
        Renumber()

    End Sub

    ''' <summary>
    ''' Order matters: closing brackets and End Select lower the level before the line is indented,
    ''' so they line up with their opener. Openers, case and default raise it only afterwards, for
    ''' the lines that follow. Example: at level 2, "x = 1;" gets two leading tabs.
    ''' </summary>
    Public Sub FormatLines()
        'Perform lines formatting:
        '  Indents each line according to open '{' count
        '  Indents the line following an if or else statement without '{'
        Dim prevtl, tl As TargetLine
        Dim i As Integer = 0
        Dim s As String
        Dim l As LogicalLine
        Dim bIsDead As Boolean

        prevtl = Nothing
        For Each tl In Contents
            s = Trim(tl.Text)
            s = StripWhitespace(s)

            If tl.IsEndingBracket() Then i -= 1
            If tl.IsEndSelectStatement() Then i -= 1

            l = tl.LogicalLine
            bIsDead = False
            If l Is Nothing = False Then bIsDead = l.IsDead
            ' Label lines are never indented here, though a braceless if or else above still gives
            ' them one tab.
            If tl.IsLabelStatement() = False Then
                If bIsDead Then
                    'Line is inside of a false condition
                    'Strip the first two characters and comment the line out
                    If s.Length > 2 Then
                        s = StripWhitespace(Mid(s, 3))
                    Else
                        s = ""
                    End If
                    If bIsDead Then
                        IndentLine(s, i)
                    End If
                    ' The marker is added after indenting, so it sits at column zero, ahead of the
                    ' tabs.
                    s = "//" & s
                Else
                    IndentLine(s, i)
                End If
            End If

            If prevtl Is Nothing = False Then
                ' The single statement under a braceless if or else gets one extra tab; an opening
                ' bracket does not.
                If prevtl.IsIfStatement() Or prevtl.IsElseStatement() Then
                    If tl.IsStartingBracket() = False Then
                        s = vbTab & s
                    End If
                End If
            End If

            tl.Text = s
            If tl.IsStartingBracket() Or tl.EndsWithStartingBracket() Then i += 1
            If tl.IsCaseStatement() Then i += 1
            If tl.IsDefaultStatement() Then i += 1

            If tl.IsCaseEndingStatement() Then i -= 1

            prevtl = tl
        Next
    End Sub

    ''' <summary>
    ''' Every part of a multi-line string gets the same number of tabs, and zero or negative indents
    ''' add none. On an exception, line is left unchanged.
    ''' </summary>
    Private Sub IndentLine(ByRef line As String, ByVal indents As Integer)
        'Indents each line that was created by splitting on vbCRLF
        'by the appropriate amount
        Dim sb As StringBuilder
        Dim ss() As String
        Dim s As String
        Dim count As Integer
        Dim j As Integer

        Try
            ss = Split(line, vbCrLf)
            sb = New StringBuilder
            count = 0
            For Each s In ss
                For j = 0 To indents - 1
                    s = vbTab & s
                Next
                If count > 0 Then sb.Append(vbCrLf)
                sb.Append(s)
                count += 1
            Next

            line = sb.ToString
        Catch e As Exception
            ModMain.HandleException(e)
        End Try
    End Sub

End Class
