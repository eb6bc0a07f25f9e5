Imports System.CodeDom.Compiler

''' <summary>
''' Base for compiler errors reported against generated code. Each concrete subclass handles one
''' error number and may override FixLine to propose replacement text. Fix and Refix store each
''' change as a CompilerErrorFix on the target line.
''' </summary>
Public MustInherit Class CompilerError
    Inherits VBConverterObject

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Maps error numbers to CompilerError classes that know how to fix them.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Private Shared m_ErrorClasses As Hashtable

    ' ReSharper disable NotAccessedField.Local
    Private m_CompilerError As System.CodeDom.Compiler.CompilerError
    Private m_Project As VBProjectFile
    Private m_Fixed As Boolean
    Private m_TargetLine As TargetLine
    Private m_FixMethod As ModFixMethod.FixMethod
    Private m_LineText As String
    Private m_Id As Integer
    ' ReSharper restore NotAccessedField.Local

    Public MustOverride Function ErrorNumber() As String

    ''' <summary>
    ''' PopulateErrorClasses creates each subclass without arguments only to read ErrorNumber. Such
    ''' an instance has no error, project or target line.
    ''' </summary>
    Protected Sub New()

    End Sub

    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyClass.New()

        ' CompilerError and Project must be set before FindTargetLine, which reads the file name and line from
        ' CompilerError and the file list from Project.
        CompilerError = ce
        Me.Project = project
        Me.TargetLine = FindTargetLine()
        ' The line text is captured once here. LineText keeps returning it even after Fix or Refix
        ' change TargetLine.Text.
        If Not Me.TargetLine Is Nothing Then
            m_LineText = Me.TargetLine.Text
        Else
            m_LineText = ""
        End If
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     True to specifically exclude this error from being processed.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Overridable Function ShouldIgnore() As Boolean
        Return False
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     True to indicate this type of error is even worth trying to fix.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Overridable Function ShouldFix() As Boolean
        Dim r As Boolean

        ' Don't worry about errors in comments.
        '
        If Not Me.TargetLine Is Nothing _
        AndAlso Me.TargetLine.IsCommentStatement Then
            r = False
        Else
            r = True
        End If
        Return r
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Id in CompilerError table.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property Id() As Integer
        Get
            Id = m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Fix method.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property FixMethod() As ModFixMethod.FixMethod
        Get
            FixMethod = m_FixMethod
        End Get
        Set(ByVal Value As ModFixMethod.FixMethod)
            m_FixMethod = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The target line this compiler error is associated with.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property TargetLine() As TargetLine
        Get
            TargetLine = m_TargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_TargetLine = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     True if the error was fixed.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property Fixed() As Boolean
        Get
            Fixed = m_Fixed
        End Get
        Set(ByVal Value As Boolean)
            m_Fixed = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     For derived error classes that need to force the fix.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Protected Overridable Function ForceFix() As Boolean
        ' Fix normally refuses a result already in UsedLines. Returning True lets a subclass apply
        ' such a line again.
        Return False
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Given a compiler error, create an object representing that error.
    ''' </summary>
    ''' <param name="ce">The compiler error.</param>
    ''' <param name="project">The project containing the error.</param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------------------
    Public Overloads Shared Function CreateCompilerErrorClass(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile) As CompilerError
        ' Registered subclasses need a constructor taking a CompilerError and a VBProjectFile.
        ' Unknown numbers, and any failure creating the subclass, fall back to
        ' DefaultCompilerError, so a result is always returned.
        Dim t As Type
        Dim args() As Object

        Try
            If ErrorClasses.ContainsKey(ce.ErrorNumber) Then
                t = CType(ErrorClasses(ce.ErrorNumber), System.Type)
                args = New Object() {ce, project}
                CreateCompilerErrorClass = CType(System.Activator.CreateInstance(t, args), CompilerError)
            Else
                CreateCompilerErrorClass = New DefaultCompilerError(ce, project)
            End If
        Catch ex As Exception
            HandleException(ex)
            CreateCompilerErrorClass = New DefaultCompilerError(ce, project)
        End Try
    End Function


    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The Project object of interest.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property Project() As VBProjectFile
        Get
            Project = m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The CompilerError object of interest.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property CompilerError() As System.CodeDom.Compiler.CompilerError
        Get
            CompilerError = m_CompilerError
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerError)
            m_CompilerError = Value
        End Set
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Map error numbers to CompilerError sub-classes.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Shared ReadOnly Property ErrorClasses() As Hashtable
        Get
            ' The table is assigned before it is filled because PopulateErrorClasses adds through
            ' this property. Filling first would re-enter this getter endlessly.
            If m_ErrorClasses Is Nothing Then
                m_ErrorClasses = New Hashtable
                PopulateErrorClasses()
            End If

            Return m_ErrorClasses
        End Get
    End Property

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Fill the error class map.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Private Shared Sub PopulateErrorClasses()
        ' Registers every concrete CompilerError subclass in this assembly by its ErrorNumber. A
        ' subclass that cannot be created without arguments throws, and so does one whose number
        ' is already in the table. The exception is logged and that subclass is skipped, so for a
        ' duplicate number the first type met wins.
        Dim asm As System.Reflection.Assembly
        Dim classType As Type
        Dim errorInstance As CompilerError

        asm = GetType(CompilerError).Assembly
        For Each classType In asm.GetTypes
            If classType.IsSubclassOf(GetType(CompilerError)) _
            AndAlso Not classType.IsAbstract Then
                Try
                    errorInstance = CType(System.Activator.CreateInstance(classType), CompilerError)
                    ErrorClasses.Add(errorInstance.ErrorNumber, classType)
                Catch ex As Exception
                    HandleException(ex)
                End Try
            End If
        Next
    End Sub


    Public Function FindTargetLine() As TargetLine
        Dim sourceFile As VBFile
        Dim targetLineNbr As Integer
        Dim foundLine As TargetLine

        Try
            sourceFile = Me.VBFile()
            If sourceFile Is Nothing Then
                Return Nothing
            End If
            ' ReSharper disable AssignmentIsFullyDiscarded
            targetLineNbr = Me.CompilerError.Line
            If targetLineNbr = 0 Then
                Return Nothing
            End If

            foundLine = sourceFile.TargetLine(targetLineNbr)
            ' ReSharper restore AssignmentIsFullyDiscarded

            Return foundLine
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps the file named in the error back to one of the project's VB files. VBScript projects
    ''' return their first file whatever the error names.
    ''' </summary>
    Public Function VBFile() As VBFile
        Dim f As String
        Dim p As Integer
        Dim p2 As Integer

        If Project.IsVBScriptProject Then
            For Each f2 As VBScriptFile In Project.VbFiles.Values
                Return f2
            Next
        End If

        With Me
            f = .CompilerError.FileName
            ' An error without a file name cannot be mapped.
            If f = "" Then
                Return Nothing
            End If
        End With
        With Project
            If .IsVS2005 Then
                '
                ' VS 8.0 .designer.cs files have useless error files
                ' referencing non-existent files.
                '
                p = InStr(f, "\" + TargetLanguageDirectory + "\")
                ' InStr is 1-based and returns 0 when the segment is absent, so the path is cut at
                ' a fixed offset past it only when it occurs.
                If p Then
                    f = Mid(f, p + 4)
                End If
                ' PROPERTIES\ is 11 characters, so Properties\AssemblyInfo.x becomes My
                ' Project\AssemblyInfo.x.
                If f.ToUpper Like "PROPERTIES\*" Then
                    f = "My Project\" + Mid(f, 12)
                End If
            ElseIf TargetLanguage = TargetLanguageType.CSharp Then
                '
                ' Compiler error messages seem to be inconsistent with
                ' what my path guess are.
                ' Sometimes the error might say "file foo.vb", then I'll
                ' specifiy "someProject\foo.vb", but get an error
                ' for file "otherProject\foo.vb" -- the wrong foo.
                ' So I just work with file names.
                '
                p2 = InStr(f, "\")
                ' Everything up to and including the first backslash is dropped, so a\b\foo.x
                ' becomes b\foo.x.
                If p2 Then
                    f = Right(f, f.Length - p2)
                End If
            Else
                p = InStr(f, "\" + TargetLanguageDirectory + "\")
                If p Then
                    f = Mid(f, p + 4)
                End If
            End If
        End With

        ' ReSharper disable SpecifyACultureInStringConversionExplicitly
        f = Left(f.ToUpper, f.Length - TargetLanguageFileExtension.Length - 1) + ".VB"
        ' ReSharper restore SpecifyACultureInStringConversionExplicitly

        ' Look for exact match.
        '
        Dim s As String
        ' By now f is upper-cased, with the target extension and its dot replaced by .VB: foo.xy
        ' with a two-character extension becomes FOO.VB. Only the last path segment of each key is
        ' compared, so same-named files in different folders resolve to whichever is enumerated
        ' first.
        For Each fileKey As String In Project.VbFiles.Keys
            Dim vparmz() As String = fileKey.Split("\"c)
            s = vparmz(UBound(vparmz))
            If s.ToUpper = f Then
                Return CType(Project.VbFiles(fileKey), VBFile)
            End If
        Next

        ' Try to match path.
        '
        If Not Project.VbFiles.ContainsKey(f) Then
            ' Otherwise any key ending with f matches, again taking the first found. No match
            ' gives Nothing.
            For Each fileKey As String In Project.VbFiles.Keys
                If fileKey Like "*" + f.ToUpper Then
                    Return CType(Project.VbFiles(fileKey), VBFile)
                End If
            Next
            Return Nothing
        End If

        ' f is itself a key here.
        Return CType(Project.VbFiles(f), VBFile)
    End Function

    ''' <summary>
    ''' A line already used is never offered again, and duplicates are ignored. Together with
    ''' AddUsedLine this keeps each text in at most one of the two sets.
    ''' </summary>
    Protected Sub AddAvailableLine(ByVal line As String)
        If Not Me.TargetLine Is Nothing Then
            If Not Me.TargetLine.UsedLines.ContainsKey(line) Then
                If Not Me.TargetLine.AvailableLines.ContainsKey(line) Then
                    Me.TargetLine.AvailableLines.Add(line, line)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves a text from the available set to the used set. Both calls do nothing when there is no
    ''' target line.
    ''' </summary>
    Protected Sub AddUsedLine(ByVal line As String)
        If Not Me.TargetLine Is Nothing Then
            If Not Me.TargetLine.UsedLines.ContainsKey(line) Then
                Me.TargetLine.UsedLines.Add(line, line)
            End If

            If Me.TargetLine.AvailableLines.ContainsKey(line) Then
                Me.TargetLine.AvailableLines.Remove(line)
            End If
        End If
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Make an attempt to fix the error. 
    ''' </summary>
    ''' <returns>
    '''     Returns true if we were able to do something;
    '''     Returns false if we gave up on this one.
    ''' </returns>
    '''----------------------------------------------------------------------------------------
    Public Function Fix() As Boolean
        ' Makes one fix attempt. On success the chosen text replaces the line's text and a
        ' CompilerErrorFix is recorded.
        Dim oldLine As String
        Dim tStart As Long
        Dim currentLine As TargetLine
        Dim availableLine As String
        Dim parentSelectLine As SelectLine
        Dim availableLine2 As String
        Dim e As CompilerErrorFix

        Try
            If Not Me.ShouldFix Then
                Return False
            End If

            ' Initialize.
            '
            oldLine = ""
            Me.Fixed = False
            tStart = Now.Ticks

            ' Make sure we have a TargetLine to work with.
            '
            currentLine = Me.TargetLine
            ' For the default error only an alternative already offered in AvailableLines can be
            ' used. Without one it gives up.
            If Me.IsDefaultCompilerError Then
                If Not currentLine Is Nothing _
                AndAlso currentLine.AvailableLines.Count > 0 Then
                    ' Only the first key in enumeration order is taken.
                    For Each availableLine In currentLine.AvailableLines.Keys
                        oldLine = availableLine
                        Exit For
                    Next
                    Me.Fixed = True
                Else
                    Return False
                End If
            Else
                ' A Case statement is a special case.
                '
                If Not currentLine Is Nothing AndAlso currentLine.IsCaseStatement Then
                    ' The parent of a Case line must be a SelectLine. Otherwise the cast throws
                    ' and Fix returns False.
                    parentSelectLine = CType(currentLine.LogicalLine.Parent, SelectLine)
                    If parentSelectLine.ChangedToIfStatements Then
                        ' Once the Select has been turned into If statements, each Case is
                        ' rewritten in place. The argument is True when this Case does not
                        ' directly follow the Select line.
                        currentLine.ChangeCaseStatementToIfBlockInPlace(Not currentLine.LogicalLine.PreviousSigificantLine.IsSelectLine)
                    Else
                        currentLine.ChangeCaseStatementToIfBlock()
                    End If

                    ' This path returns before AddUsedLine and the fix record, so nothing is added
                    ' to Fixes for it.
                    Me.VBFile.TargetLines.PackLines()
                    Me.Fixed = True
                    Return Me.Fixed
                End If

                ' FixLine reports success only by setting Fixed. The base version leaves it False
                ' and returns the unchanged text.
                oldLine = FixLine()

                ' If the line was not fixed and there are available lines, try the first one.
                '
                If Not Me.Fixed AndAlso Not currentLine Is Nothing AndAlso currentLine.AvailableLines.Count > 0 Then
                    For Each availableLine In currentLine.AvailableLines.Keys
                        oldLine = availableLine
                        Exit For
                    Next
                    Me.Fixed = True

                    ' Consider a non-fix.
                    '
                ElseIf Not currentLine Is Nothing AndAlso Me.Fixed AndAlso currentLine.UsedLines.ContainsKey(oldLine) AndAlso Not ForceFix() Then
                    ' A result already tried is treated as no progress unless ForceFix allows it.
                    ' The first unused alternative replaces it, and with none left Fix gives up.
                    If currentLine.AvailableLines.Count > 0 Then
                        For Each availableLine2 In currentLine.AvailableLines.Keys
                            oldLine = availableLine2
                            Exit For
                        Next
                    Else
                        Return False
                    End If
                End If
            End If

            ' Mark this line as the one we used.
            '
            AddUsedLine(oldLine)

            ' Record the fix so it may be undone later.
            '
            If Me.Fixed Then
                ' The counts are read after AddUsedLine, so they include the text just chosen.
                e = New CompilerErrorFix
                e.TextAfter = oldLine
                e.CompilerError = Me
                If Not Me.TargetLine Is Nothing Then
                    e.NbrAvailableLines = Me.TargetLine.AvailableLines.Count
                    e.NbrUsedLines = Me.TargetLine.UsedLines.Count
                Else
                    e.NbrUsedLines = 0
                    e.NbrAvailableLines = 0
                End If

                If Not currentLine Is Nothing Then
                    ' TextBefore must be read before Text is overwritten below.
                    e.TextBefore = Me.TargetLine.Text
                    Me.TargetLine.Fixes.Add(e)
                    Me.TargetLine.Text = oldLine
                End If
                ' Update is not called for VBScript projects.
                If Not Me.Project.IsVBScriptProject Then
                    e.Update()
                End If
            End If

            ' When no fix was found this returns False with no record, although the text was still
            ' marked used.
            Return Me.Fixed

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Try to fix the error once again.
    ''' </summary>
    ''' <returns>
    '''     Returns the text of the line after the fix attempt.
    ''' </returns>
    '''----------------------------------------------------------------------------------------
    Public Overridable Function RefixLine() As String
        ' The base version proposes the captured line text unchanged.
        Dim oldLine As String

        oldLine = LineText()
        Return oldLine
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Fix attempt.  This function acts as a release valve - it guards
    '''     all other fix functions.
    ''' </summary>
    ''' <returns>
    '''     Returns true if the error was fixed;
    '''     Returns false if the error was not fixed.
    ''' </returns>
    '''----------------------------------------------------------------------------------------
    Public Function Refix() As Boolean
        ' The base RefixLine never sets Fixed, so Refix changes something only when a subclass
        ' override sets it.
        Dim oldLine As String
        Dim newLine As String
        Dim refixRec As CompilerErrorFix

        Try
            If Me.TargetLine Is Nothing Then
                Return False
            End If

            ' Initialize.
            '
            Me.Fixed = False

            ' Fix attempt.
            '
            oldLine = RefixLine()
            newLine = oldLine

            ' See if the fix worked.
            '
            If Me.Fixed Then
                refixRec = New CompilerErrorFix
                refixRec.TextAfter = newLine
                ' TextBefore is the text captured when this error was created, not necessarily the
                ' current line text.
                refixRec.TextBefore = LineText()
                refixRec.CompilerError = Me
                Me.TargetLine.Fixes.Add(refixRec)
                Me.TargetLine.Text = newLine
                refixRec.Update()
            End If

            Return Me.Fixed
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Fix the line (derived classes).
    ''' </summary>
    ''' <returns>
    '''     Returns the text of the line after the fix attempt.
    ''' </returns>
    '''----------------------------------------------------------------------------------------
    Public Overridable Function FixLine() As String

        Return LineText()
    End Function

    '''---------------------------------------------------------------------------------------- 
    ''' <summary>
    '''     The column the error occurred in.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function Column() As Integer
        Column = Me.CompilerError.Column
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The error text.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function ErrorText() As String
        ErrorText = Me.CompilerError.ErrorText
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Given a compiler message, return a specified word from the message.
    ''' </summary>
    ''' <param name="wordNbr">The word number to parse.</param>
    ''' <returns>The Wordnbr'th word.</returns>
    '''----------------------------------------------------------------------------------------
    Protected Function ErrorTextWord(ByVal wordNbr As Integer) As String
        ' wordNbr is zero-based over the trimmed text split on single spaces, so repeated spaces
        ' yield empty words. Apostrophes are removed: for Name 'Foo' is not declared, word 1 is
        ' Foo.
        Try
            ErrorTextWord = ""
            ' ReSharper disable NotAccessedVariable
            Dim wordz() As String = ErrorText.Trim.Split(" "c)
            Dim word As String
            ' ReSharper restore NotAccessedVariable
            If UBound(wordz) < wordNbr Then
                Return ""
            End If
            word = wordz(wordNbr).Trim
            word = Replace(word, "'", "")
            ' Guards against Replace returning Nothing for an empty word.
            If word Is Nothing Then word = ""
            Return word
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Given a compiler message, return the last word from the message.
    ''' </summary>
    ''' <returns>The last word.</returns>
    '''----------------------------------------------------------------------------------------
    Protected Function LastErrorTextWord() As String
        ' Trailing punctuation is kept, so a message ending in 'Foo'. gives Foo.
        Try
            ' ReSharper disable NotAccessedVariable
            Dim wordz() As String = ErrorText.Trim.Split(" "c)
            Dim word As String
            ' ReSharper restore NotAccessedVariable
            word = wordz(UBound(wordz)).Trim
            word = Replace(word, "'", "")
            If word Is Nothing Then word = ""
            Return word
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Get the line before the column.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Protected Function LineBeforeColumn() As String
        Try
            ' Column is 1-based: column 5 gives the first four characters, and column 1 or less
            ' gives an empty string.
            If Column() <= 1 Then
                Return ""
            End If
            Return Left(LineText(), Column() - 1)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Get the line after the column.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Protected Function LineAfterColumn() As String
        Try
            ' Column 5 returns the text from the fifth character on. Column 0 yields an empty
            ' string, and a negative column makes Mid throw, which is caught.
            If Column() = 0 Then
                Return ""
            End If
            Return Mid(LineText(), Column)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The text of the line generating this error.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function LineText() As String
        If m_LineText Is Nothing Then
            Return ""
        End If
        Return m_LineText
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The error number converted to integer.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function ErrorNumberAsInteger() As Integer
        Dim errorNbrStr As String

        ' Every occurrence of CompilerErrorPrefix is removed. A remainder of 0103 gives 103, and
        ' anything non-numeric gives 0.
        errorNbrStr = CompilerError.ErrorNumber
        errorNbrStr = Replace(errorNbrStr, CompilerErrorPrefix, "")
        If (errorNbrStr Is Nothing) _
        OrElse (Not IsNumeric(errorNbrStr)) Then
            Return 0
        End If
        Return CInt(errorNbrStr)
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     The most recent fix applied to this error.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function LastCompilerErrorFix() As CompilerErrorFix
        ' Fix and Refix append to Fixes, so the last entry is the newest one recorded on the
        ' target line.
        If Me.TargetLine Is Nothing Then
            Return Nothing
        End If

        If Me.TargetLine.Fixes Is Nothing _
        OrElse Me.TargetLine.Fixes.ContentsCount = 0 Then
            Return Nothing
        End If

        LastCompilerErrorFix = CType(Me.TargetLine.Fixes.Last, CompilerErrorFix)
        Return LastCompilerErrorFix
    End Function

    Protected Sub ErrorFixingCompilerError(ByVal msg As String)
        Me.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ErrorFixingCompilerError, Me, Nothing, msg)
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Convenience function to get the TargetLineCollection.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function TargetLines() As TargetLineCollection
        ' Any failure, including a file that cannot be mapped, returns Nothing.
        Try
            Return Me.VBFile.TargetLines
        Catch
            Return Nothing
        End Try
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Convenience function to pack the target lines.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Sub PackLines()
        ' Does nothing when the target lines cannot be reached.
        Dim t As TargetLineCollection

        t = TargetLines()
        If Not t Is Nothing Then
            t.PackLines()
        End If
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Convenience function to get the logical line of this target line.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function LogicalLine() As LogicalLine
        Dim currentLine As TargetLine

        currentLine = Me.TargetLine
        If currentLine Is Nothing Then
            Return Nothing
        End If

        LogicalLine = currentLine.LogicalLine
        Return LogicalLine
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Insert a conversion note to the database.
    ''' </summary>
    ''' <param name="noteType"></param>
    '''----------------------------------------------------------------------------------------
    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType)
        ' Me.Id stays 0 until Insert stores this error and assigns it.
        ModDatabase.InsertConversionNote(noteType, Me.Id)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, ByVal afterLineText As String)
        ModDatabase.InsertConversionNote(noteType, Me.Id, afterLineText)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    Protected Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, ByVal fileId As Integer, ByVal projectId As Integer, ByVal lineNbr As Integer, ByVal beforeLineText As String, ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String)
        ModDatabase.InsertConversionNote(noteType, Me.Id, fileId, projectId, lineNbr, beforeLineText, afterLineText, vbLineNbr, vbLineText, False)
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionNote, noteType, Me, "")
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Insert this object into the database.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Sub Insert()
        Me.Id = ModDatabase.InsertCompilerError(Me)
        Return
    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Available line count.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Function AvailableLineCount() As Integer
        If Me.TargetLine Is Nothing Then
            Return 0
        End If

        Return Me.TargetLine.AvailableLines.Count
    End Function
End Class
