Public MustInherit Class LineSplitter
    Inherits VBConverterObject
    Private m_VbFile As VBFile
    Protected MustOverride Function SplitLine(ByVal s As String) As ArrayList
    Protected MustOverride Function IsSplitLine(ByVal s As String) As Boolean

    ' This piece reads the Lines collection from VBFile.
    ' Then, checks each line to see if it meets the syntax for ":" indicating
    '  more than one statement ON A LINE.

    Protected Sub New(ByVal vbFile As VBFile)
        MyBase.New()
        Me.VBFile = vbFile
    End Sub

    Protected Property VBFile() As VBFile
        Get
            VBFile = m_VbFile
        End Get
        Set(ByVal value As VBFile)
            m_VbFile = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds VBFile.Lines with one statement per entry, and maps each new 1-based index to a
    ''' physical line in OriginalLineNbr. Example: if not split, "x = _" and "  1" join into one
    ''' statement at index 1, mapped to 2, the last physical line it used.
    ''' </summary>
    Public Sub SplitLines()
        Dim sLine As String
        Dim i As Integer
        Dim newLinesProcessed As Integer
        Dim splitLineList As New ArrayList()
        Dim s As String = ""
        Dim skipLoop As Boolean
        Dim iooov As Integer ' index of original output old vb
        Dim ooov As Hashtable
        Dim keyToAdd As Integer

        newLinesProcessed = 0
        i = 0
        skipLoop = False
        ' Entries already present mean an earlier pass filled the map. It is then corrected in
        ' place, since Hashtable.Add throws on an existing key.
        If VBFile.OriginalLineNbr.Count > 0 Then
            skipLoop = True
        End If
        For Each sLine In Me.VBFile.Lines
            newLinesProcessed = newLinesProcessed + 1
            ' Continued physical lines build up in s, so the split test below sees the joined
            ' statement.
            s = s & sLine

            If IsContinuationLine(sLine) Then  ' Deal with continued lines
                ' Removes the "_" and any blanks after it. The trimmed text ends in "_", so the
                ' length is never below 1.
                s = Left(s, (RTrim(s).Length - 1))
            ElseIf IsSplitLine(s) = False Then
                i = i + 1
                splitLineList.Add(s)
                ' Add line numbers to OriginalLineNbr hash table
                ' Must do this BEFORE s is empty string !!!!
                If skipLoop = False Then
                    Me.VBFile.OriginalLineNbr.Add(i, newLinesProcessed)
                End If
                s = ""
            Else
                ' Split line
                Dim newSplitLines As ArrayList
                Dim newSplitLine As String
                Dim firstPieceIndex As Integer = i + 1
                newSplitLines = SplitLine(s)
                If skipLoop Then
                    ' This step is nec. to correct the old line numbers in the OriginalLineNbr hash table

                    ' Correct the Line numbers
                    ooov = New Hashtable
                    ' replace original line numbers higher than current line number
                    ' by current line number + new number of lines
                    For iooov = i + 1 To Me.VBFile.OriginalLineNbr.Count
                        ' Moves later entries up by the lines the split adds: three pieces shift
                        ' key 5 to key 7.
                        ooov.Add(iooov + newSplitLines.Count - 1, Me.VBFile.OriginalLineNbr.Item(iooov))
                    Next iooov

                    ' Copy corrected line numbers back
                    For Each keyToAdd In ooov.Keys
                        If Me.VBFile.OriginalLineNbr.ContainsKey(keyToAdd) Then
                            Me.VBFile.OriginalLineNbr.Item(keyToAdd) = ooov.Item(keyToAdd)
                        Else
                            Me.VBFile.OriginalLineNbr.Add(keyToAdd, ooov.Item(keyToAdd))
                        End If
                    Next
                End If

                For Each newSplitLine In newSplitLines
                    i = i + 1
                    splitLineList.Add(newSplitLine)


                    If skipLoop Then
                        ' Add new line numbers to hash table
                        If Me.VBFile.OriginalLineNbr.ContainsKey(i) Then
                            Me.VBFile.OriginalLineNbr.Item(i) = Me.VBFile.OriginalLineNbr.Item(firstPieceIndex)
                        Else
                            Me.VBFile.OriginalLineNbr.Add(i, Me.VBFile.OriginalLineNbr.Item(firstPieceIndex))
                        End If
                    Else
                        Me.VBFile.OriginalLineNbr.Add(i, newLinesProcessed)
                    End If
                Next

                s = ""
            End If
        Next
        Me.VBFile.Lines = splitLineList
    End Sub

    ''' <summary>
    ''' Blank lines and whole-line comments ("'" or "REM ") are never continuations, even when they
    ''' end in "_".
    ''' </summary>
    Private Function IsContinuationLine(ByVal s As String) As Boolean
        Dim tmpAllProgLines As String = s.Trim
        If (tmpAllProgLines.Length = 0) Then
            Return (False)
        End If

        If (Left(tmpAllProgLines, 1) = "'") OrElse tmpAllProgLines.ToUpper Like "REM *" Then
            Return (False)
        End If
        If Right(tmpAllProgLines, 1) = "_" Then
            Return (True)
        End If
        Return (False)
    End Function
End Class
