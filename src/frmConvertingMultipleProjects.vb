' Converts a list of project files one after another and shows progress, line totals, warning
' counts and two pie charts while the work runs. The first Activated or Shown event drives the
' whole loop. For each project it runs a problem scan, converts the project unless critical
' problems are found, and then redraws the charts. The project's ConversionEvent, received through
' the WithEvents field, updates counters and labels as each step reports back. Once every project
' is done, one result panel is chosen from the success, compiler-error and trial-limit counts.
Option Strict Off
Option Explicit On 
Imports System.Drawing.PieChart

Public Class frmConvertingMultipleProjects

    ''' <summary>
    ''' Set when the loop starts; both the elapsed-time display and the time-left estimate measure
    ''' from it.
    ''' </summary>
    Private m_StartTime As Date
    Private m_Projects As ArrayList
    ''' <summary>
    ''' Raised by ConversionDone events, one per converted project.
    ''' </summary>
    Private m_NbrSuccessful As Integer = 0
    ''' <summary>
    ''' Counts projects whose conversion finished with at least one compiler error since their last
    ''' CompileStarted event.
    ''' </summary>
    Private m_NbrWithErrors As Integer = 0
    Private m_NbrNotConverted As Integer = 0
    Private m_NbrExceedingTrial As Integer = 0
    ''' <summary>
    ''' True only while the problem scan runs, so that its parse events neither move the progress
    ''' bar nor overwrite the line total.
    ''' </summary>
    Private m_Checking As Boolean = False
    Private m_CurrentProjectNbr As Integer = 0
    ''' <summary>
    ''' WithEvents, so assigning a new project through the Project property moves the
    ''' ConversionEvent handler from the old project to the new one.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile
    ''' <summary>
    ''' Filled by CountLinesOfCode for the current project and read by DrawCodeChart right after.
    ''' </summary>
    Private _comments As Integer = 0
    Private _whiteSpace As Integer = 0
    Private _code As Integer = 0
    Private _warnings As String
    ''' <summary>
    ''' Guards the one-time conversion run, because the handler is wired to both Activated and Shown
    ''' and DoEvents calls can raise Activated again.
    ''' </summary>
    Private m_FirstActivated As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each element of the list is treated as a VBProjectFile when the loop enumerates it. The list
    ''' is stored before the form is shown.
    ''' </summary>
    Public Sub New(ByVal projects As ArrayList)
        Me.New()
        modVbtocs.SetLanguageName(lblYourProjectsBeingConverted)
        modVbtocs.SetLanguageName(lblTotalTargetLines)
        modVbtocs.SetLanguageName(lblCongratulations)
        modVbtocs.SetLanguageName(lblConvertingMultiple)
        modVbtocs.SetLanguageName(lblCongratulations2)
        m_Projects = projects
        Initialize()

    End Sub

    ''' <summary>
    ''' Stacks the three result panels exactly over pnlConverting by copying its parent, dock and
    ''' bounds. They stay hidden until the results are chosen or the trial limit is hit.
    ''' </summary>
    Private Sub Initialize()
        Try
            pnlCompilerErrors.Parent = pnlConverting.Parent
            pnlCompilerErrors.Dock = pnlConverting.Dock
            pnlCompilerErrors.Left = pnlConverting.Left
            pnlCompilerErrors.Top = pnlConverting.Top
            pnlCompilerErrors.Width = pnlConverting.Width
            pnlCompilerErrors.Height = pnlConverting.Height

            pnlNoCompilerErrors.Parent = pnlConverting.Parent
            pnlNoCompilerErrors.Dock = pnlConverting.Dock
            pnlNoCompilerErrors.Left = pnlConverting.Left
            pnlNoCompilerErrors.Top = pnlConverting.Top
            pnlNoCompilerErrors.Width = pnlConverting.Width
            pnlNoCompilerErrors.Height = pnlConverting.Height

            pnlTrialLimitExceeded.Parent = pnlConverting.Parent
            pnlTrialLimitExceeded.Dock = pnlConverting.Dock
            pnlTrialLimitExceeded.Left = pnlConverting.Left
            pnlTrialLimitExceeded.Top = pnlConverting.Top
            pnlTrialLimitExceeded.Width = pnlConverting.Width
            pnlTrialLimitExceeded.Height = pnlConverting.Height

            pnlNoCompilerErrors.Visible = False
            pnlCompilerErrors.Visible = False
            pnlTrialLimitExceeded.Visible = False
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Reset by CompileStarted and raised by each CompilerError event. ConversionDone reads it to
    ''' decide whether the project counts as having errors.
    ''' </summary>
    Private m_NbrCompilerErrors As Integer

    Private Sub frmConvertingMultipleProjects_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        If m_FirstActivated Then
            m_FirstActivated = False

            ' The timer keeps the elapsed time and animation ticking. DoEvents lets the form paint
            ' before the long loop starts.
            MouseBusy()
            m_StartTime = Now
            Timer1.Enabled = True
            System.Windows.Forms.Application.DoEvents()

            Dim totalNbrProjects As Integer = m_Projects.Count
            m_CurrentProjectNbr = 0

            'Loop through each project
            Dim currentProject As VBProjectFile
            For Each currentProject In m_Projects
                m_CurrentProjectNbr += 1
                lblProjectNo.Text = "(" & m_CurrentProjectNbr & " of " & totalNbrProjects & ")"
                lblProjectNo.Refresh()

                'Set new project and start convert
                Me.Project = currentProject
                lblConvertingMsg.Text = "      Converting: " & Project.FileNameWithoutDirectory
                lblConvertingMsg.Visible = True
                lblConvertingMsg.Refresh()

                'Convert it
                m_Checking = True
                ' The scan can raise events. m_Checking stays set around it so that the handler
                ' ignores its progress reports.
                Project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)
                m_Checking = False

                If Project.HasCriticalProblems() Then
                    m_NbrNotConverted += 1

                Else
                    Project.DoConversion()
                    ' CInt of the label text means these labels must start with numeric text.
                    lblVBLines.Text = CStr(CInt(lblVBLines.Text) + Project.NbrPhysicalLines)
                    lblCsLines.Text = CStr(CInt(lblCsLines.Text) + Project.NbrTargetLines())
                End If
                ' Runs whether or not the project was converted, so the code chart also covers
                ' projects skipped for critical problems.
                Project.CountLinesOfCode(_comments, _whiteSpace, _code)

                'Draw the pie charts
                DrawCodeChart()
                DrawFilesChart()

                'Update display
                System.Windows.Forms.Application.DoEvents()
                UpdateElapsedTime()

            Next currentProject

            ' Progress is capped at 99 during the loop, so 100 is only shown here, after every
            ' project has finished.
            pbStatus.Value = pbStatus.Maximum
            UpdateStatus("100% Done")
            lblProjectNo.Text = "Done"
            lblConvertingMsg.Visible = False

            'Restore status bar text
            sbpConverting.AutoSize = StatusBarPanelAutoSize.None
            sbpConverting.Text = ""
            sbpConverting.Icon = Nothing
            sbpConverting.Width = sbpConverting.MinWidth
            sbpStatus.Width = 200
            sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring

            'Find any warnings that were generated
            _warnings = FindWarnings()

            ConfigureScreenAfterConversion()
            pbAnimation.Visible = False
            MouseNormal()
        End If
    End Sub


    Private Sub UpdatePctDone(ByVal currentProjectPctDone As Integer)
        ' Combines finished projects with the current one's share. Example: 3 projects, second
        ' project 50% done gives 100*(0.5+1)/3 = 50.
        Dim percentCompleted As Integer = CInt(100 * (currentProjectPctDone / 100 + (m_CurrentProjectNbr - 1)) / m_Projects.Count)
        MouseBusy()
        If percentCompleted <> pbStatus.Value Then
            ' The cap is applied after the comparison with the current value, so a computed 100 is
            ' still shown as 99.
            If percentCompleted > 99 Then percentCompleted = 99
            pbStatus.Value = percentCompleted
            UpdateElapsedTime()
            pbStatus.Refresh()
            UpdateStatus(CStr(percentCompleted) & "% Done")
        End If
        MouseBusy()
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Private Sub UpdateStatus(ByVal msg As String)
        sbpStatus.Text = msg
    End Sub

    ''' <summary>
    ''' Called for every event the current project raises. Any exception is swallowed so that a
    ''' display failure never stops the conversion.
    ''' </summary>
    Sub ConversionEventHandler(ByVal eventtype As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles m_Project.ConversionEvent
        Try
            UpdateEstimatedTimeLeft()

            Select Case eventtype
                Case ModConversionEventTypes.ConversionEventType.StatusMessage
                    sbpConverting.Text = msg

                Case ModConversionEventTypes.ConversionEventType.CompileStarted
                    ' Clears the per-compile error count. A later ConversionDone then only
                    ' reflects this project's errors.
                    m_NbrCompilerErrors = 0
                    lblCompilerErrors.Text = CStr(m_NbrCompilerErrors)
                    lblCompilerErrors.Refresh()

                Case ModConversionEventTypes.ConversionEventType.CompileEnded

                Case ModConversionEventTypes.ConversionEventType.CompilerError
                    m_NbrCompilerErrors = m_NbrCompilerErrors + 1
                    lblCompilerErrors.Text = CStr(m_NbrCompilerErrors)
                    lblCompilerErrors.Refresh()

                Case ModConversionEventTypes.ConversionEventType.TrialLimitExceeded
                    ' Switches the screen to the trial panel at once.
                    ' ConfigureScreenAfterConversion also gives this panel priority at the end.
                    m_NbrExceedingTrial += 1

                    'Update Status
                    pbAnimation.Visible = False
                    pnlCompilerErrors.Visible = False
                    pnlNoCompilerErrors.Visible = False
                    pnlTrialLimitExceeded.Visible = True
                    UpdateStatus("Trial Limit Exceeded")

                Case ModConversionEventTypes.ConversionEventType.Exception

                Case ModConversionEventTypes.ConversionEventType.ConversionDone
                    m_NbrSuccessful += 1
                    lblProjectsSuccessful.Text = m_NbrSuccessful.ToString
                    ' Counted as successful even with compiler errors. It is also added to the
                    ' with-errors count so the final panel reflects it.
                    If m_NbrCompilerErrors > 0 Then m_NbrWithErrors += 1

                Case ModConversionEventTypes.ConversionEventType.FileParsed
                    UpdateStatus(msg)
                    ' The problem scan's parse is left out, as the total adds each project's
                    ' lines once it is converted.
                    If Not m_Checking Then lblVBLines.Text = CStr(Project.NbrPhysicalLines)
                    lblVBLines.Refresh()

                Case ModConversionEventTypes.ConversionEventType.PctDone
                    'Display the percent done based on the number of files that have been parsed
                    If m_Checking Then Exit Sub
                    ' obj1 carries a fraction from 0 to 1, so 0.37 becomes 37 before the overall
                    ' percentage is worked out.
                    Dim pctDone As Integer = CInt(CType(obj1, Double) * 100)
                    UpdatePctDone(pctDone)

                Case ModConversionEventTypes.ConversionEventType.WarningGoto
                    ' Each warning label is a running text counter, so it must hold numeric text
                    ' before the first warning arrives.
                    lblGotoWarnings.Text = CStr(CInt(lblGotoWarnings.Text) + 1)

                Case ModConversionEventTypes.ConversionEventType.WarningLabel
                    lblLabelWarnings.Text = CStr(CInt(lblLabelWarnings.Text) + 1)

                Case ModConversionEventTypes.ConversionEventType.WarningOnErrorGoto
                    lblOnErrorGotoWarnings.Text = CStr(CInt(lblOnErrorGotoWarnings.Text) + 1)

                Case ModConversionEventTypes.ConversionEventType.WarningOnErrorResumeNext
                    lblOnErrorResumeNextWarnings.Text = CStr(CInt(lblOnErrorResumeNextWarnings.Text) + 1)

                Case ModConversionEventTypes.ConversionEventType.WarningStaticConstructor
                    lblStaticConstructorWarnings.Text = CStr(CInt(lblStaticConstructorWarnings.Text) + 1)

                Case ModConversionEventTypes.ConversionEventType.WarningCannotConvertLine
                    lblOtherWarnings.Text = CStr(CInt(lblOtherWarnings.Text) + 1)

            End Select
        Catch e As Exception
            'Don't do anything
        End Try
    End Sub

    Private Sub DrawCodeChart()
        Try
            ' The percentages divide by the sum of the three counts. The chart values follow the
            ' same order as the texts and colors: comments, white space, code.
            Dim total As Integer = _comments + _whiteSpace + _code
            lblCode.Text = FormatPercent(_code / total, 0)
            lblWhiteSpace.Text = FormatPercent(_whiteSpace / total, 0)
            lblComments.Text = FormatPercent(_comments / total, 0)
            lblCode.Refresh()
            lblComments.Refresh()
            lblWhiteSpace.Refresh()

            With PieChartControl1
                .Values = New Decimal() {_comments, _whiteSpace, _code}

                Dim alpha As Integer = 80
                .Colors = New System.Drawing.Color() {Color.FromArgb(alpha, Color.Red), _
                            Color.FromArgb(alpha, Color.Green), _
                            Color.FromArgb(alpha, Color.Yellow)}
                .SliceRelativeDisplacements = New Single() {0.1F, 0.2F, 0.2F}

                .Texts = New String() {"Comments", "White Space", "Code"}
                .ToolTips = New String() {"Comments lines in your code.", _
                        "Blank lines in your code.", _
                        "Functional lines in your code."}

                .Font = New Font("Arial", 8)
                .ForeColor = SystemColors.WindowText

                .LeftMargin = 10
                .RightMargin = 10
                .TopMargin = 10
                .BottomMargin = 10

                .SliceRelativeHeight = 0.25F
                .InitialAngle = -90

                .Refresh() 'It doesn't seem to redraw automatically
            End With
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Private Sub DrawFilesChart()
        'A pie chart needs ALL values > 0.
        Try

            'Sort the files by size
            Const cutoff As Integer = 4 'If there are < 4 files, then don't group them into 'Other'
            ' Keyed by line count, so the list stays sorted from smallest to largest file.
            Dim sortedFiles As SortedList = New SortedList
            For Each file As VBFile In Project.VbFiles.Values
                Dim nbrLines As Decimal = file.Lines.Count
                ' SortedList rejects duplicate keys, so equal counts are nudged apart. Two
                ' 120-line files become keys 120 and 120.01.
                Do Until Not sortedFiles.Contains(nbrLines)
                    nbrLines = nbrLines + 0.01D
                Loop
                sortedFiles.Add(nbrLines, file.FileNameWithoutDirectory)
            Next
            Dim nbrOthers As Decimal = 0
            Dim keysToRemove As New ArrayList
            ' Groups the smallest Count-3 files into Other. With 6 files, keys 0 to 2 are grouped,
            ' leaving 3 files plus Other. With exactly 4, only the smallest is grouped. With 3 or
            ' fewer, the loop does not run.
            For i As Integer = 0 To sortedFiles.Count - cutoff 'Don't group files < cutoff
                ' CInt rounds away the 0.01 nudges, so the Other total holds real line counts.
                nbrOthers += CInt(sortedFiles.GetKey(i))
                keysToRemove.Add(sortedFiles.GetKey(i))
            Next
            ' Keys are collected first and removed afterwards, because removing inside the index
            ' loop would shift the remaining positions.
            For Each key As Decimal In keysToRemove 'Remove all files which were grouped
                sortedFiles.Remove(key)
            Next
            ' Other is added only when the grouped files have lines, since every slice needs a
            ' value above zero. Its key is nudged like any other duplicate.
            If nbrOthers > 0 Then
                Do Until Not sortedFiles.Contains(nbrOthers)
                    nbrOthers = nbrOthers + 0.01D
                Loop
                sortedFiles.Add(nbrOthers, "Other")
            End If
            Dim count As Integer = sortedFiles.Count

            Dim values(count - 1) As Decimal
            Dim colors(count - 1) As Color
            Dim labels(count - 1) As String
            Dim displacements(count - 1) As Single
            Dim alpha As Integer = 80
            Dim colorArray As Color() = New System.Drawing.Color() {Color.FromArgb(alpha, Color.Red), _
                        Color.FromArgb(alpha, Color.Green), _
                        Color.FromArgb(alpha, Color.Yellow), _
                        Color.FromArgb(alpha, Color.Blue), _
                        Color.FromArgb(alpha, Color.Orange), _
                        Color.FromArgb(alpha, Color.Brown), _
                        Color.FromArgb(alpha, Color.LightSalmon), _
                        Color.FromArgb(alpha, Color.LightCyan), _
                        Color.FromArgb(alpha, Color.Lime), _
                        Color.FromArgb(alpha, Color.LightGray)}

            With PieChartControl2

                Dim i As Integer = 0
                For Each nblines As Decimal In sortedFiles.Keys
                    ' Converting the key to Int32 drops the nudge again, so 120.01 is shown as 120
                    ' lines.
                    values(i) = CType(nblines, Int32)
                    labels(i) = CType(sortedFiles(nblines), String)
                    displacements(i) = 0.2
                    ' Ten colors cycle, so the eleventh slice reuses the first color.
                    colors(i) = colorArray(i Mod 10)
                    i = i + 1
                Next

                .Values = values
                .Texts = labels
                .SliceRelativeDisplacements = displacements
                .Colors = colors

                .Font = New Font("Arial", 8)
                .ForeColor = SystemColors.WindowText

                .LeftMargin = 10
                .RightMargin = 10
                .TopMargin = 10
                .BottomMargin = 10

                .SliceRelativeHeight = 0.25F
                .InitialAngle = -90

                .Refresh() 'It doesn't seem to redraw automatically
            End With
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' The trial limit takes priority. The clean panel needs at least one success and no project
    ''' with compiler errors. Every other case, including no successful projects, shows the
    ''' compiler-errors panel.
    ''' </summary>
    Private Sub ConfigureScreenAfterConversion()
        Timer1.Enabled = False
        pnlConverting.Visible = False
        pnlCompilerErrors.Visible = False
        pnlNoCompilerErrors.Visible = False
        pnlTrialLimitExceeded.Visible = False
        If m_NbrExceedingTrial > 0 Then
            pnlTrialLimitExceeded.Visible = True
        ElseIf m_NbrSuccessful > 0 AndAlso m_NbrWithErrors = 0 Then
            pnlNoCompilerErrors.Visible = True
        Else
            pnlCompilerErrors.Visible = True
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
        pbAnimation.Refresh()
    End Sub

    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Function ElapsedTime() As String
        ' Only the Minutes and Seconds parts are formatted, each padded to two digits. Example: 65
        ' seconds becomes "01:05". Whole hours are not shown.
        Dim timeElapsed As TimeSpan = Now.Subtract(m_StartTime)
        Dim strElapsedTime As String = ""
        If timeElapsed.Minutes < 10 Then strElapsedTime = strElapsedTime & "0"
        strElapsedTime = strElapsedTime & timeElapsed.Minutes.ToString & ":"
        If timeElapsed.Seconds < 10 Then strElapsedTime = strElapsedTime & "0"
        strElapsedTime = strElapsedTime & timeElapsed.Seconds.ToString
        Return strElapsedTime
    End Function

    Private Sub UpdateEstimatedTimeLeft()
        ' Estimates from the progress bar value. Until some progress is reported, the label is
        ' blank and the division below is skipped.
        Dim pctDone As Integer = pbStatus.Value
        If pctDone = 0 Then
            lblEstimatedTimeLeft.Text = ""
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        Dim pctRemaining As Long = 100 - pctDone 'Avoid overflow issues below
        Dim elapsedTimeTicks As Long = Now.Subtract(m_StartTime).Ticks
        ' Assumes the remaining work takes as long per percent as what is done. Example: 25% done
        ' after 2 minutes gives 75*2/25 = 6 minutes.
        Dim timeRemainingTicks As Double = pctRemaining * elapsedTimeTicks / pctDone
        Dim timeRemaining As New TimeSpan(CLng(timeRemainingTicks))
        If timeRemaining.TotalMinutes >= 1 Then
            lblEstimatedTimeLeft.Text = CStr(Math.Floor(timeRemaining.TotalMinutes)) & " minutes"
        Else
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        lblEstimatedTimeLeft.Refresh()
    End Sub

    Private Sub llClose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Me.Close()
    End Sub

    Private Function FindWarnings() As String
        Dim window As EnvDTE.Window
        Dim txt As String
        Dim ts As EnvDTE.TextSelection

        Try
            Dim dte As EnvDTE.DTE = Connect.applicationObject
            ' Runs a find-all for the warning marker text that conversion writes. The results are
            ' then read back as text from the window fetched by its identifier.
            dte.Find.FindWhat = "LorneRex Warning:"
            dte.Find.Action = EnvDTE.vsFindAction.vsFindActionFindAll
            dte.Find.Execute()
            window = dte.DTE.Windows.Item("{0F887920-C2B6-11D2-9375-0080C747D9A0}")
            dte = Nothing

            ts = window.Selection
            ' Selects the whole window so that every match line is returned in one string. It is
            ' stored in _warnings once the loop ends.
            ts.SelectAll()
            txt = ts.Text
            Return txt
        Catch e As Exception
            HandleException(e)
            ' Failures are reported through HandleException, and an empty string is returned so
            ' the result screen still appears.
            Return ""
        End Try
    End Function


    Private Sub llHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGotoHelp.LinkClicked, llLabelHelp.LinkClicked, llOnErrorGotoHelp.LinkClicked, llOnErrorResumeNextHelp.LinkClicked, llOtherWarningsHelp.LinkClicked, llStaticConstructorHelp.LinkClicked
        Dim msg As String
        ' Each help link's Tag holds its explanation text. A link without a Tag would throw here.
        msg = CType(sender, System.Windows.Forms.LinkLabel).Tag.ToString
        MsgBox(msg, MsgBoxStyle.Information, "Warning Explanation")
    End Sub

End Class
