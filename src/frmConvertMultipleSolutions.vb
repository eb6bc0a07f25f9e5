' Keeps a list view of solution files, where each row's main text is its conversion status and its
' sub-items hold the solution path (1), a project count (2), two line counts (3, 4), warnings (5)
' and compile errors (6). A conversion run opens each listed solution through
' Connect.applicationObject, picks the projects whose code model language matches a fixed GUID,
' and converts each one with a VBProjectFile whose ConversionEvent feeds warnings and progress
' back to this form; it then saves, cleans and builds the solution and counts the build errors.
' ConvertSolutions sets _currentSolutionNbr, m_CurrentProjectNbr, projectsToConvert and
' _totalSolutions, and UpdatePctDone reads them, so progress events only make sense during a run.
' The list is written with BinaryFormatter and read back through SolutionListBinder, and
' _needsSaving drives the SaveWarning prompts.
Imports EnvDTE

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization
Public Class frmConvertMultipleSolutions

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#Region "Member variables"

    ''' <summary>
    ''' Declared WithEvents so that _vbproj_ConversionEvent receives events from whichever converter
    ''' is current; ConvertSolutions replaces it for each project.
    ''' </summary>
    Dim WithEvents _vbproj As VBProjectFile
    ''' <summary>
    ''' Holds the projects of the solution being converted; its Count is the divisor in
    ''' UpdatePctDone, so it must be assigned before any progress event arrives.
    ''' </summary>
    Dim projectsToConvert As ArrayList
    ''' <summary>
    ''' One-based position of the current project within projectsToConvert, used only for progress.
    ''' </summary>
    Dim m_CurrentProjectNbr As Integer = 0
    ''' <summary>
    ''' One-based position of the current solution within the run, set in ConvertSolutions and read
    ''' by UpdatePctDone.
    ''' </summary>
    Private _currentSolutionNbr As Integer = 0
    Private _totalSolutions As Integer = 0
    ''' <summary>
    ''' True while FindVBCodeProblems runs, so that the event handler ignores its PctDone events and
    ''' the bar reflects conversion alone.
    ''' </summary>
    Dim m_Checking As Boolean = False

    ''' <summary>
    ''' Set when a run starts; the timer display and the final message both measure from it.
    ''' </summary>
    Dim m_StartTime As Date
#End Region

    '**********************************************************************
    '   FileName - name of the solutions list file
    '**********************************************************************
    Dim _fileName As String = ""

    ''' <summary>
    ''' Setting the property also rewrites the window caption, so an empty name leaves just the base
    ''' title.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal Value As String)
            _fileName = Value
            Me.Text = "Convert Multiple Solutions"
            If _fileName <> "" Then
                Me.Text = Me.Text + " - " + FileName
            End If

        End Set
    End Property

    '**********************************************************************
    '   SaveList - Saves the solutions list
    '**********************************************************************
    Dim _elapsedTime As System.TimeSpan
    ''' <summary>
    ''' Set when rows are added or removed and cleared only by a successful SaveList; SaveWarning
    ''' reads it.
    ''' </summary>
    Dim _needsSaving As Boolean = False
    ''' <summary>
    ''' Writes every row as one ArrayList of ListViewItem to FileName, so callers must set FileName
    ''' to a path first. If writing fails, the error goes to HandleException and _needsSaving stays
    ''' True.
    ''' </summary>
    Private Sub SaveList()
        Try
            ' FileMode.Create truncates an existing list file rather than appending to it.
            Dim stream As New FileStream(FileName, FileMode.Create)
            Dim formatter As New BinaryFormatter
            Dim arr As ArrayList = New ArrayList
            For Each l As ListViewItem In Me.lvSolutions.Items
                arr.Add(l)
            Next
            ' Each ListViewItem is serialized with its text, sub-items and colors; OpenList
            ' expects exactly this ArrayList shape back.
            formatter.Serialize(stream, arr)
            stream.Close()
            _needsSaving = False
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    '**********************************************************************
    '   SaveWarning - asks before unsaved changes to the list are lost
    '**********************************************************************
    Private Function SaveWarning() As Boolean
        If Not _needsSaving Then Return True
        ' Answering No returns False so the caller abandons its action; Yes lets the unsaved edits
        ' be discarded.
        If MsgBox("If you proceed, you will lose changes made to the solutions list.  Are you sure you want to proceed?", MsgBoxStyle.YesNo, "Warning - Unsaved Changes") = MsgBoxResult.No Then
            Return False
        Else
            Return True
        End If
    End Function
    '**********************************************************************
    '   SelectedSolutionName - returns the name of the selected solution in
    '           the solutions listbox
    '**********************************************************************
    Private Function SelectedSolutionName() As String
        ' With nothing selected, SelectedItems(0) throws and the catch turns that into "", which
        ' every caller treats as "no selection".
        Try
            ' Only the first selected row is used when several are selected.
            Return Me.lvSolutions.SelectedItems(0).SubItems(1).Text
        Catch e As Exception
            Return ""
        End Try
    End Function
    '**********************************************************************
    '   OpenSelectedSolution
    '**********************************************************************
    Private Sub OpenSelectedSolution()
        If SelectedSolutionName() = "" Then Exit Sub
        ' Opens the path in the host environment, replacing whatever solution is open there.
        Connect.applicationObject.Solution.Open(SelectedSolutionName())
    End Sub
    '**********************************************************************
    '   RemoveSelectedSolutions
    '**********************************************************************
    Private Sub RemoveSelectedSolutions()
        Try
            If SelectedSolutionName() = "" Then Exit Sub
            ' Every selected row is removed, not only the first one that SelectedSolutionName
            ' looked at.
            For Each l As ListViewItem In Me.lvSolutions.SelectedItems
                Me.lvSolutions.Items.Remove(l)
            Next
            UpdateStatus(Me.lvSolutions.Items.Count & " solutions")
            _needsSaving = True
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    '**********************************************************************
    '   ShowStatistics
    '**********************************************************************
    Private Sub ShowStatistics()
        ' Totals that depend on conversion only count rows whose status is exactly "Converted",
        ' while the project total counts every row.
        Dim nbrSolutions As Integer = Me.lvSolutions.Items.Count
        Dim nbrConvertedSolutions As Integer = 0
        Dim nbrConvertedProjects As Integer = 0
        Dim nbrNoCompileErrors As Integer = 0
        Dim nbrWarnings As Integer = 0
        Dim nbrJSharpLines As Integer = 0
        Dim nbrTotalProjects As Integer = 0
        Dim nbrVBLines As Integer = 0
        Dim nbrJSharpErrors As Integer = 0

        For Each l As ListViewItem In Me.lvSolutions.Items
            If l.Text = "Converted" Then
                nbrConvertedSolutions += 1
                ' Sub-items 2 to 6 are read through SubItemInt, so a blank or non-numeric cell
                ' counts as 0.
                nbrConvertedProjects += Me.SubItemInt(l, 2)
                nbrVBLines += SubItemInt(l, 3)
                nbrJSharpLines += SubItemInt(l, 4)
                nbrWarnings += SubItemInt(l, 5)
                nbrJSharpErrors += SubItemInt(l, 6)
                ' A converted row whose error cell is blank also reads as 0 and is counted as
                ' error-free.
                If SubItemInt(l, 6) = 0 Then
                    nbrNoCompileErrors += 1
                End If
            End If
            nbrTotalProjects += SubItemInt(l, 2)
        Next
        Dim pctAccurate As Double
        ' Guards the division; with no J# lines pctAccurate keeps its default of 0.
        If nbrJSharpLines > 0 Then
            ' Example: 1000 lines, 20 errors and 30 warnings give (1000 - 20 - 30) / 1000 = 0.95,
            ' which FormatPercent shows as 95%. The value goes negative if errors plus warnings
            ' exceed the line count.
            pctAccurate = (nbrJSharpLines - nbrJSharpErrors - nbrWarnings) / nbrJSharpLines
        End If
        Dim msg As String = ""
        msg += "Total Solutions: " & nbrSolutions & vbCrLf
        msg += "Solutions Converted: " & nbrConvertedSolutions & vbCrLf
        msg += "Total Projects: " & nbrTotalProjects & vbCrLf
        msg += "Projects Converted: " & nbrConvertedProjects & vbCrLf
        msg += "Solutions Converted without Compiler Errors: " & nbrNoCompileErrors & vbCrLf
        msg += vbCrLf
        msg += "VB.Net Lines of Code: " & nbrVBLines & vbCrLf
        msg += "J# Lines of Code: " & nbrJSharpLines & vbCrLf
        msg += "Conversion Warnings: " & nbrWarnings & vbCrLf
        msg += "J# Compiler Errors: " & nbrJSharpErrors & vbCrLf
        msg += "Percent Accurate: " & FormatPercent(pctAccurate) & vbCrLf
        msg += vbCrLf

        ' The report is shown in a modal text window, so the form waits until it is closed.
        Dim textBox1 As New frmTextBox(msg, "Conversion Statistics")
        textBox1.ShowDialog()
    End Sub
    ''' <summary>
    ''' Returns 0 for a blank cell, an index past the row's sub-items, or text CInt cannot convert,
    ''' so the statistics never fail on a bad row.
    ''' </summary>
    Private Function SubItemInt(ByVal l As ListViewItem, ByVal subItemIndex As Integer) As Integer
        Try
            If l.SubItems(subItemIndex).Text.Trim = "" Then Return 0
            Return CInt(l.SubItems(subItemIndex).Text)
        Catch e As Exception
            Return 0
        End Try
    End Function
    '**********************************************************************
    '   ConvertAllSolutions
    '**********************************************************************
    Private Sub ConvertAllSolutions()
        ' Copies the rows into a separate list, so ConvertSolutions works on a fixed set even if
        ' the list view changes.
        Dim solutionsToConvert As New ArrayList
        For Each l As ListViewItem In Me.lvSolutions.Items
            solutionsToConvert.Add(l)
        Next
        ConvertSolutions(solutionsToConvert)
    End Sub
    '**********************************************************************
    '   ConvertSelectedSolutions
    '**********************************************************************
    Private Sub ConvertSelectedSolutions()
        Dim solutionsToConvert As New ArrayList
        For Each l As ListViewItem In Me.lvSolutions.SelectedItems
            solutionsToConvert.Add(l)
        Next
        ConvertSolutions(solutionsToConvert)
    End Sub

    '**********************************************************************
    '   ConvertSolutions - converts the associated solutions
    '**********************************************************************
    Dim _warnings As Integer
    ''' <summary>
    ''' For each row, in order: open the solution, collect its projects, convert them one by one,
    ''' delete and re-save the solution file, clean and build, and count the build errors. Every
    ''' skip jumps to NextSolution, so the list is still saved after each solution.
    ''' </summary>
    Private Sub ConvertSolutions(ByVal solutionsToConvert As ArrayList)

        Try
            ' Starts the timer whose ticks refresh the elapsed-time panel during the run.
            Me.Timer1.Enabled = True
            Me.m_StartTime = Now
            Me._totalSolutions = solutionsToConvert.Count
            Dim colorError As Color = Color.Yellow
            Dim colorNotOpened As Color = Color.Salmon
            Dim colorNormal As Color = Color.White
            ' Host prompts are suppressed for the whole batch; both the normal end and the outer
            ' catch set SuppressUI back to False.
            Connect.applicationObject.SuppressUI = True

            ' All target rows are reset before any work starts, so results left from an earlier
            ' run are not mistaken for new ones.
            For Each l As ListViewItem In solutionsToConvert
                l.BackColor = colorNormal
                l.Text = "Not Converted"
            Next
            Me.lvSolutions.Refresh()


            _currentSolutionNbr = 0
            For Each l As ListViewItem In solutionsToConvert
                _currentSolutionNbr += 1
                l.EnsureVisible()
                l.Text = "Converting"
                ' Salmon marks the row in progress; it turns yellow on a skip or white once a
                ' project converts.
                l.BackColor = colorNotOpened
                Me.lvSolutions.Refresh()
                Dim solutionName As String = l.SubItems(1).Text
                Try
                    ' A solution that will not open is marked yellow and skipped, and the list is
                    ' still saved at NextSolution.
                    Connect.applicationObject.Solution.Open(solutionName)
                Catch e As Exception
                    HandleException(e)
                    l.Text = "Can't Open Solution"
                    l.BackColor = colorError
                    GoTo NextSolution
                End Try
                Dim compileErr As ArrayList = New ArrayList
                Dim nbrJSharpLines As Integer = 0
                Dim nbrVBLines As Integer = 0


                'check to see if there are any projects to convert
                projectsToConvert = New ArrayList
                For Each p As EnvDTE.Project In Connect.applicationObject.Solution.Projects
                    ' Projects that throw when their code model is read are skipped silently.
                    Try
                        ' Only projects whose code model language equals this exact GUID string
                        ' are collected for conversion.
                        If p.CodeModel.Language = "{B5E9BD33-6D3E-4B5D-925E-8A43B79820B4}" Then
                            projectsToConvert.Add(p)
                        End If
                    Catch e As Exception
                    End Try
                Next

                If projectsToConvert.Count = 0 Then
                    l.BackColor = colorError
                    l.Text = "No Projects"
                    GoTo NextSolution
                End If
                ' Reset for each solution; the event handler adds to it during DoConversion, so
                ' sub-item 5 holds the running total for the solution.
                Me._warnings = 0
                m_CurrentProjectNbr = 0
                For Each p As EnvDTE.Project In projectsToConvert
                    m_CurrentProjectNbr += 1
                    ' Checked per project; once the limit is hit, the rest of the solution is
                    ' skipped, including the save and the build.
                    If IsTrialVersion AndAlso ExceedTrialLimitations(p) Then
                        l.BackColor = colorError
                        l.Text = "Exceeds Trial"
                        GoTo NextSolution
                    End If


                    ' Assigning the WithEvents field hooks the new converter's ConversionEvent to
                    ' the handler below and unhooks the previous converter.
                    _vbproj = New VBProjectFile(p.FullName)
                    Dim outputProjectPath As String = _vbproj.TargetDirectory + _vbproj.TargetFileName
                    Try
                        For Each pr As EnvDTE.Project In CObj(Connect.applicationObject).Projects
                            If pr.FullName = outputProjectPath Then
                                Exit For
                            End If
                        Next
                    Catch e As Exception
                    End Try

                    'look for critical errors.  Don't convert if found.
                    m_Checking = True
                    ' The check runs with m_Checking set, so its progress events do not move the
                    ' bar.
                    _vbproj.FindVBCodeProblems(ProblemType.Conversion_Problem)
                    m_Checking = False
                    ' A critical problem marks the row but does not stop the loop; if a later
                    ' project converts, the row ends as "Converted".
                    If _vbproj.HasCriticalProblems Then
                        l.BackColor = colorError
                        l.Text = "Critical Problem"
                    Else
                        _vbproj.DoConversion()
                        ' The counts build up across the solution's projects, so sub-items 3 and 4
                        ' show cumulative totals after each project.
                        nbrJSharpLines += _vbproj.NbrPhysicalLines
                        nbrVBLines += _vbproj.NbrTargetLines
                        l.SubItems(3).Text = nbrJSharpLines
                        l.SubItems(4).Text = nbrVBLines
                        l.SubItems(5).Text = _warnings
                        l.BackColor = colorNormal
                        l.Text = "Converted"
                        Me.lvSolutions.Refresh()
                    End If
                Next

                ' The existing solution file is deleted before SaveAs writes it again; a failed
                ' delete is ignored and SaveAs still runs.
                Try
                    If IO.File.Exists(solutionName) Then
                        IO.File.Delete(solutionName)
                    End If
                Catch
                End Try

                Try
                    Connect.applicationObject.Solution.SaveAs(solutionName)
                Catch e As Exception
                    HandleException(e)
                End Try


                'clean and build
                Dim nbrCompileErrors As Integer = 0

                Try
                    ' Clean and Build are both called with True, so each finishes before the
                    ' Output window is read below.
                    Connect.applicationObject.Solution.SolutionBuild.Clean(True)
                    Connect.applicationObject.Solution.SolutionBuild.Build(True)
                Catch e As Exception
                    HandleException(e)
                    'bad!!!
                End Try

                ' Only the first Output pane named "Build" is read; each line containing ": error
                ' VJS" counts as one compile error.
                Dim op As OutputWindow = Connect.applicationObject.DTE.Windows.Item(EnvDTE.Constants.vsWindowKindOutput).Object
                compileErr = New ArrayList
                For Each outWin As OutputWindowPane In op.OutputWindowPanes
                    If outWin.Name = "Build" Then
                        Dim txtDoc As TextDocument = outWin.TextDocument
                        ' Selecting all makes Selection.Text return the pane's whole text for
                        ' splitting on line breaks.
                        txtDoc.Selection.SelectAll()
                        Dim lineNbr As Integer = 0
                        For Each ln As String In Split(txtDoc.Selection.Text, vbCrLf)
                            If InStr(ln, ": error VJS") > 0 Then
                                nbrCompileErrors += 1
                            End If
                        Next
                        Exit For
                    End If
                Next
                ' Written even when no Build pane was found, in which case it shows 0.
                l.SubItems(6).Text = nbrCompileErrors
                Me.lvSolutions.Refresh()
                ' Lets the form repaint and handle input between solutions.
                System.Windows.Forms.Application.DoEvents()
' Reached after a finished solution and after every skip, so each path goes through the save
' below.
NextSolution:

                ' Saving after every solution keeps finished results on disk, but only once the
                ' list has a file name.
                If FileName <> "" Then SaveList()       'save the list in case of a crash!

                Me.lvSolutions.Refresh()


            Next

            ' UpdatePctDone caps the bar at 99, so 100 is only reached here, after the loop ends.
            Me.pbStatus.Value = Me.pbStatus.Maximum
            UpdateStatus("100% Done")

            Me._elapsedTime = Now.Subtract(Me.m_StartTime)
            Me.Timer1.Enabled = False
            ' The count is every solution in the run, including those skipped or failed.
            MsgBox(solutionsToConvert.Count & " Solutions Converted in " & Me._elapsedTime.ToString, MsgBoxStyle.Information, "Solutions Converted")
            Connect.applicationObject.SuppressUI = False
        Catch e As Exception
            ' On an unexpected error, SuppressUI is still reset, but the timer is left as it is.
            Me._elapsedTime = Now.Subtract(Me.m_StartTime)
            Connect.applicationObject.SuppressUI = False
            HandleException(e)
        End Try
    End Sub

	Private Sub lvSolutions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSolutions.DoubleClick
		OpenSelectedSolution()
	End Sub

	''' <summary>
	''' Closing is cancelled when the user declines to lose unsaved changes.
	''' </summary>
	Private Sub frmConvertMultipleSolutions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Try
			If Not SaveWarning() Then
				e.Cancel = True
				Exit Sub
			End If
		Catch e1 As Exception
			HandleException(e1)
		End Try
	End Sub

	'**********************************************************************
	'   UpdateStatus - displays a status message in window
	'**********************************************************************
	Public Sub UpdateStatus(ByVal msg As String)
		sbpStatus.Text = msg
	End Sub

    Private Sub lvSolutions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvSolutions.SelectedIndexChanged

    End Sub

    Private Sub mnuOpenSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSolution.Click
        OpenSelectedSolution()
    End Sub

    Private Sub mnuOpenList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenList.Click
        OpenList()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Asks before discarding unsaved edits, then replaces every row with those read from the
    ''' chosen file. FileName and the caption change before the file is read, so a failed read still
    ''' leaves them pointing at that file.
    ''' </summary>
    Private Sub OpenList()
        Try
            If Not SaveWarning() Then Exit Sub
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                FileName = OpenFileDialog1.FileName
                Dim stream As New FileStream(_fileName, FileMode.Open)
                Try
                    Dim formatter As New BinaryFormatter
                    ' The binder restricts which types the formatter will create from the file.
                    formatter.Binder = New SolutionListBinder
                    ' Rows are cleared only after the file has opened, so a missing file leaves
                    ' the current list as it was.
                    Me.lvSolutions.Items.Clear()
                    ' The cast expects the ArrayList of ListViewItem that SaveList writes; any
                    ' other root object throws and goes to HandleException.
                    For Each l As ListViewItem In CType(formatter.Deserialize(stream), ArrayList)
                        Me.lvSolutions.Items.Add(l)
                    Next
                Finally
                    ' Closed in Finally, so the file is released even when deserializing fails.
                    stream.Close()
                End Try
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the list and clears FileName, so the next Save asks for a path.
    ''' </summary>
    Private Sub mnuNewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewList.Click
        If Not SaveWarning() Then
            Exit Sub
        End If
        Me.lvSolutions.Items.Clear()
        FileName = ""
    End Sub

	Private Sub mnuSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click
		Save()
		Exit Sub

	End Sub

    ''' <summary>
    ''' Asks for a path only when the list has none; if the dialog is cancelled, FileName stays ""
    ''' and nothing is written.
    ''' </summary>
    Private Sub Save()
        Try
            If FileName = "" Then
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    FileName = SaveFileDialog1.FileName
                End If
            End If
            If FileName = "" Then Exit Sub

            SaveList()
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

	''' <summary>
	''' Always asks for a path and, on OK, makes it the list's file from then on.
	''' </summary>
	Private Sub mnuSaveListAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveListAs.Click
		Try
			If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
				FileName = SaveFileDialog1.FileName
				SaveList()
			End If
		Catch e1 As Exception
			HandleException(e1)
		End Try
	End Sub

	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		If Not SaveWarning() Then Exit Sub
		Me.Close()
	End Sub

	Private Sub mnuOpenSelectedSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSelectedSolution.Click
		Try
			OpenSelectedSolution()
		Catch e1 As Exception
			HandleException(e1)
		End Try
	End Sub

	Private Sub mnuRemoveSelectedSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveSelectedSolution.Click
		Try
			RemoveSelectedSolutions()
		Catch e1 As Exception
			HandleException(e1)
		End Try
	End Sub
    ''' <summary>
    ''' The list is marked unsaved before frmAddSolutions opens, whether or not any solutions get
    ''' added; the dialog receives this form.
    ''' </summary>
    Private Sub mnuAddSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSolutions.Click
        _needsSaving = True
        Dim f As New frmAddSolutions(Me)
        f.ShowDialog()
    End Sub

    Private Sub mnuConvertAllSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertAllSolutions.Click
        ConvertAllSolutions()
    End Sub

    Private Sub mnuConvertSelectedSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertSelectedSolutions.Click
        ConvertSelectedSolutions()
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Options()
        Exit Sub

    End Sub

    Private Sub Options()
        Try
            Dim fOptions As frmOptions = New frmOptions()
            fOptions.ShowDialog()
        Catch ee As Exception
            HandleException(ee)
        End Try
        Exit Sub
    End Sub
    Private Sub mnuShowStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowStatistics.Click
        ShowStatistics()
    End Sub


    Private Sub mnuRemoveSolutionFromList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveSolutionFromList.Click
        RemoveSelectedSolutions()
    End Sub


    ''' <summary>
    ''' Actions are chosen by the button's caption, so renaming a button's Text stops its action
    ''' until this comparison is changed to match.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim t As String = e.Button.Text
        If t = "Open..." Then
            OpenList()
        ElseIf t = "Save" Then
            Save()
        ElseIf t = "Options..." Then
            Options()
        ElseIf t = "Convert All" Then
            ConvertAllSolutions()
        ElseIf t = "Convert Selected" Then
            ConvertSelectedSolutions()
        ElseIf t = "Show Statistics..." Then
            ShowStatistics()
		End If
	End Sub

	''' <summary>
	''' Receives the events raised by the current VBProjectFile; it updates the status panels, the
	''' progress bar and the per-solution warning count.
	''' </summary>
	Private Sub _vbproj_ConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles _vbproj.ConversionEvent
		' Static keeps the count between events; it is reset at each CompileStarted and
		' incremented on each CompilerError.
		Static m_nbrJSharpErrors As Integer
		' All exceptions are swallowed here, so a failure while handling an event never stops the
		' conversion.
		Try
			Select Case eventType
				Case ConversionEventType.StatusMessage
					Me.sbpConverting.Text = msg
				Case ConversionEventType.CompileStarted
					m_nbrJSharpErrors = 0
				Case ConversionEventType.CompileEnded
				Case ConversionEventType.CompilerError
					m_nbrJSharpErrors += 1
				Case ConversionEventType.TrialLimitExceeded
					UpdateStatus("Trial Limit Exceeded")
				Case ConversionEventType.Exception
				Case ConversionEventType.ConversionDone
				Case ConversionEventType.FileParsed
					UpdateStatus(msg)
				Case ConversionEventType.PctDone
					' Progress from the problem check is ignored while m_Checking is True.
					If m_Checking Then Exit Sub
					' obj1 is a fraction of the current project; for example, 0.25 becomes 25
					' before it is passed to UpdatePctDone.
					Dim pctDone As Integer = CDbl(obj1) * 100
					UpdatePctDone(pctDone)
				Case ConversionEventType.WarningGoto
					' Each of the warning event types below adds exactly one to _warnings.
					_warnings += 1
				Case ConversionEventType.WarningLabel
					_warnings += 1
				Case ConversionEventType.WarningOnErrorGoto
					_warnings += 1
				Case ConversionEventType.WarningOnErrorResumeNext
					_warnings += 1
				Case ConversionEventType.WarningStaticConstructor
					_warnings += 1
				Case ConversionEventType.WarningCannotConvertLine
					_warnings += 1
			End Select
		Catch e As Exception
		End Try

	End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub
    ''' <summary>
    ''' DoEvents lets the status bar repaint while the conversion loop holds the UI thread.
    ''' </summary>
    Private Sub UpdateElapsedTime()

        sbpTime.Text = ElapsedTime()

        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Builds "mm:ss" from the Minutes and Seconds parts of the span, so hours are dropped: 1 h 2
    ''' min 5 s shows as "02:05".
    ''' </summary>
    Private Function ElapsedTime() As String

        'display the time so far
        Dim span As System.TimeSpan = Now.Subtract(Me.m_StartTime)
        Dim timeString As String = ""
        If span.Minutes < 10 Then
            timeString += "0"
        End If
        timeString += span.Minutes.ToString() + ":"
        If span.Seconds < 10 Then
            timeString += "0"
        End If
        timeString += span.Seconds.ToString()
        Return timeString

    End Function


    Private Sub frmConvertMultipleSolutions_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub
    ''' <summary>
    ''' Turns the current project's percentage into an overall percentage for the whole run, using
    ''' the solution and project positions set by ConvertSolutions.
    ''' </summary>
    Private Sub UpdatePctDone(ByVal currentProjectPctDone As Integer)
        Dim pct As Integer

        ' Example: 4 solutions, the 2nd solution, project 3 of 5, 40% done gives (0.4 + 2) / 5 =
        ' 0.48; then 1 + 0.48 = 1.48, times 100 = 148, and 148 / 4 = 37%.
        pct = CInt(100 * (_currentSolutionNbr - 1 + (currentProjectPctDone / 100 + (m_CurrentProjectNbr - 1)) / projectsToConvert.Count)) / Me._totalSolutions

        ' MouseBusy is called before and after the update.
        modVbtocs.MouseBusy()

        ' The bar and the status text are only redrawn when the whole-number percentage changes.
        If pct <> pbStatus.Value Then
            ' Values of 100 and above are held at 99, so the bar only shows 100 when the loop finishes.
            If pct > 99 Then pct = 99
            pbStatus.Value = pct
            UpdateElapsedTime()
            Me.pbStatus.Refresh()
            UpdateStatus(pct & "% Done")
        End If
        modVbtocs.MouseBusy()
    End Sub

    '**********************************************************************
    '   SolutionListBinder - only lets the types of a solutions list be
    '           read back from a list file
    '**********************************************************************
    Private Class SolutionListBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' Acts as an allow-list: for the listed type names it returns Nothing, which lets
        ''' BinaryFormatter resolve the type in its usual way. Any other name throws a
        ''' SerializationException, which stops Deserialize, and OpenList reports it through
        ''' HandleException.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Select Case typeName
                Case "System.Collections.ArrayList", "System.Windows.Forms.ListViewItem", "System.Drawing.Color", "System.Drawing.Font", "System.Drawing.FontStyle", "System.Drawing.GraphicsUnit"
                    Return Nothing
            End Select
            ' Also lets through nested types of ListViewItem, whose names contain a "+" after the
            ' outer type name.
            If typeName.StartsWith("System.Windows.Forms.ListViewItem+") Then Return Nothing
            Throw New SerializationException("Unexpected type in solution list: " & typeName)
        End Function
    End Class
End Class
