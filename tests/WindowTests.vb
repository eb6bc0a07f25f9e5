Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms

''' <summary>
''' The add-in's windows, driven through their own handlers as a user's clicks would drive them.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Searches every nested control, not just the form's direct children, and returns the first
    ''' match; a name that matches nothing leaves an empty array, so indexing it throws instead of
    ''' returning Nothing.
    ''' </summary>
    Friend Shared Function ControlNamed(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Calls the handler by name through reflection, so private event handlers can be driven
    ''' without showing or clicking anything. The sender is always Nothing, and a missing e becomes
    ''' EventArgs.Empty. The handler must take exactly two parameters. A name that matches no method
    ''' makes GetMethod return Nothing, so the call fails at Invoke. An overloaded name makes
    ''' GetMethod throw.
    ''' </summary>
    Friend Shared Sub Raise(ByVal target As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Raises the toolbar's click handler once for each button whose text equals text exactly. A
    ''' text that matches no button does nothing and raises no error, so a misspelt caption shows up
    ''' only in the assertions that follow.
    ''' </summary>
    Private Shared Sub ClickToolBar(ByVal form As Form, ByVal text As String)
        For Each button As ToolBarButton In CType(ControlNamed(form, "ToolBar1"), ToolBar).Buttons
            If button.Text = text Then Raise(form, "ToolBar1_ButtonClick", New ToolBarButtonClickEventArgs(button))
        Next
    End Sub

    ''' <summary>
    ''' Runs action, closing each modal window it opens (dialogs and message boxes alike) once it
    ''' shows, so nothing waits on a user; returns their captions in order. inspect, when given,
    ''' sees each window before it is closed.
    ''' </summary>
    Private Shared Function Dismissing(ByVal action As Action, Optional ByVal inspect As Action(Of Form) = Nothing) As String()
        ' Holds every modal window already handled, so a window that is still closing is not
        ' picked again on a later tick.
        Dim seen As New ArrayList
        ' This is the Windows Forms timer, so Tick runs on this thread from the message loop. It
        ' still fires while action is blocked inside a modal window's own message loop, and that
        ' is the only reason the ticks can reach windows that action opens.
        Using timer As New Timer
            timer.Interval = 100
            AddHandler timer.Tick, Sub()
                                       Dim modal As Form = Nothing
                                       For Each f As Form In Application.OpenForms
                                           ' If several unseen modal windows are open, the last
                                           ' one found in the enumeration wins. Only one window is
                                           ' handled per tick, so nested windows close one every
                                           ' 100 ms.
                                           If f.Modal AndAlso Not seen.Contains(f) Then modal = f
                                       Next
                                       If modal Is Nothing Then Return
                                       seen.Add(modal)
                                       ' inspect runs before Close, while the window's controls
                                       ' still hold their values. It can also set a DialogResult
                                       ' here for the caller of ShowDialog to read.
                                       If inspect IsNot Nothing Then inspect(modal)
                                       modal.Close()
                                   End Sub
            timer.Start()
            ' action runs synchronously, and the timer is disposed when it returns. A modal window
            ' that action never opens leaves no caption, so callers can assert an empty result.
            action()
        End Using
        Return Array.ConvertAll(seen.ToArray(), Function(f) CType(f, Form).Text)
    End Function

    ''' <summary>
    ''' Turns list items into their ToString text, so the items of a CheckedListBox or an array of
    ''' objects can be compared with plain string arrays.
    ''' </summary>
    Private Shared Function Texts(ByVal items As IEnumerable) As String()
        Dim all As New ArrayList
        For Each item As Object In items
            all.Add(item.ToString())
        Next
        Return CType(all.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' A copy of tests/data, its Sample.sln opened in a new Visual Studio stand-in that the windows
    ''' read as Connect.applicationObject; returns the copy's folder.
    ''' </summary>
    Private Shared Function OpenSampleSolution() As String
        ' CopySample returns the copied Sample project folder, and its parent becomes the root.
        ' The solution is put beside that folder, which is why projects later appear as
        ' "Sample\...".
        Dim root As String = Path.GetDirectoryName(ConversionTests.CopySample("Sample"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Sample.sln"), Path.Combine(root, "Sample.sln"))
        ' Each call makes a new host, so projects added by an earlier test never appear in a later
        ' one. The windows read this shared field.
        Connect.applicationObject = New VSHost.Dte
        Connect.applicationObject.Solution.Open(Path.Combine(root, "Sample.sln"))
        Return root
    End Function

    <Fact>
    Public Sub ConvertingWindowConvertsProjectsAndShowsResultPanel()
        Dim dir As String = ConversionTests.CopySample("Sample")
        Connect.applicationObject = New VSHost.Dte
        Dim projects As New ArrayList
        projects.Add(New VBProjectFile(Path.Combine(dir, "Sample.vbproj")))
        Using window As New frmConvertingMultipleProjects(projects)
            ' Show comes first because Visible reports False for a control on a form that has not
            ' been shown. Without it, the panel checks below would fail whatever the conversion
            ' did.
            window.Show()
            Raise(window, "frmConvertingMultipleProjects_Activated")
            Assert.True(ControlNamed(window, "pnlNoCompilerErrors").Visible)
            Assert.False(ControlNamed(window, "pnlCompilerErrors").Visible)
            ' The label must show the physical line count that the project object itself computes.
            Assert.Equal(CStr(CType(projects(0), VBProjectFile).NbrPhysicalLines), ControlNamed(window, "lblVBLines").Text)
            window.Close()
        End Using
        Assert.True(File.Exists(Path.Combine(dir, ModJSharp.TargetLanguageDirectory, "Tools.jsl")))
    End Sub

    <Fact>
    Public Sub PickProjectsListsOnlyVBProjectsAndSelectsAllButTrialLimitedOnes()
        Dim root As String = OpenSampleSolution()
        Dim big As String = ConversionTests.CopySample("Sample")
        ' The new Tools.vb has TrialLines comment lines plus the Module and End Module lines,
        ' which is two more than the limit, so this copy's project exceeds it.
        File.WriteAllText(Path.Combine(big, "Tools.vb"), "Module Big" & vbCrLf & String.Concat(Enumerable.Repeat("' line" & vbCrLf, ModMain.TrialLines)) & "End Module" & vbCrLf)
        ' The rename makes the second project list as "Big", so the two copies can be told apart.
        File.Move(Path.Combine(big, "Sample.vbproj"), Path.Combine(big, "Big.vbproj"))
        Connect.applicationObject.Solution.AddFromFile(Path.Combine(big, "Big.vbproj"), False)
        ' An empty J# project in the solution checks that only VB projects are listed.
        File.WriteAllText(Path.Combine(root, "Lib.vjsproj"), "")
        Connect.applicationObject.Solution.AddFromFile(Path.Combine(root, "Lib.vjsproj"), False)

        Using pick As New frmPickProjects
            pick.Show()
            Dim list As CheckedListBox = CType(ControlNamed(pick, "lstProjects"), CheckedListBox)
            Assert.Equal(New String() {"Sample", "Big (Exceeds Trial Limitations of " & ModMain.TrialLines & " lines)"}, Texts(list.Items))
            ' "Select All" leaves the trial-limited project unchecked.
            ClickToolBar(pick, "Select All")
            Assert.Equal(New String() {"Sample"}, Texts(list.CheckedItems))
            ClickToolBar(pick, "Select None")
            Assert.Empty(list.CheckedItems)
            ' With nothing checked, Convert opens a modal window captioned "No Project Selected"
            ' and converts nothing.
            Assert.Equal(New String() {"No Project Selected"}, Dismissing(Sub() ClickToolBar(pick, "Convert")))
        End Using
    End Sub

    <Fact>
    Public Sub PickProjectsConvertsCheckedProjectInConvertingWindowThenCloses()
        Dim root As String = OpenSampleSolution()
        Using pick As New frmPickProjects
            pick.Show()
            ' Convert shows the converting window modally, and Dismissing closes it. Afterwards
            ' the pick window has hidden itself.
            Assert.Equal(New String() {"Converting VB.Net Projects to J#"}, Dismissing(Sub() ClickToolBar(pick, "Convert")))
            Assert.False(pick.Visible)
        End Using
        Assert.True(File.Exists(Path.Combine(root, "Sample", ModJSharp.TargetLanguageDirectory, "Tools.jsl")))
        Dim projects As New ArrayList
        For Each project As EnvDTE.Project In Connect.applicationObject.Solution.Projects
            projects.Add(project.UniqueName)
        Next
        ' After conversion the solution holds the original project followed by its new J# project,
        ' in that order.
        Assert.Equal(New Object() {"Sample\Sample.vbproj", "Sample\JS\SampleJS.vjsproj"}, projects.ToArray())
    End Sub

    <Fact>
    Public Sub PickProjectsAsksBeforeOverwritingConvertedProjectInSolutionAndNoConvertsNothing()
        ' The setting is shared with the user's own runs, so it is read first and put back in
        ' Finally.
        Dim prompt As Boolean = ApplicationSettings.PromptIfAlreadyConverted
        Try
            ApplicationSettings.PromptIfAlreadyConverted = True
            Dim target As String = Path.Combine(OpenSampleSolution(), "Sample", ModJSharp.TargetLanguageDirectory)
            Directory.CreateDirectory(target)
            File.WriteAllText(Path.Combine(target, "SampleJS.vjsproj"), "")
            ' With a J# project already in the solution under the target folder, Sample counts as
            ' already converted, and that triggers the overwrite prompt.
            Connect.applicationObject.Solution.AddFromFile(Path.Combine(target, "SampleJS.vjsproj"), False)
            Using pick As New frmPickProjects
                pick.Show()
                ' The prompt is answered No before it closes. The pick window stays visible and no
                ' J# source is written.
                Assert.Equal(New String() {"Overwrite Existing J# Conversions"}, Dismissing(Sub() ClickToolBar(pick, "Convert"), Sub(box) box.DialogResult = DialogResult.No))
                Assert.True(pick.Visible)
            End Using
            Assert.False(File.Exists(Path.Combine(target, "Tools.jsl")))
        Finally
            ApplicationSettings.PromptIfAlreadyConverted = prompt
        End Try
    End Sub

    <Fact>
    Public Sub PickProjectsToolbarOpensOptionsAndConvertMultipleSolutions()
        OpenSampleSolution()
        Using pick As New frmPickProjects
            pick.Show()
            ClickToolBar(pick, "Options")
            ' The click returns before this lookup runs. If the Options window were opened
            ' modally, the call would block here, so it must be opened modelessly.
            Dim options As Form = Array.Find(Of Form)(Application.OpenForms.Cast(Of Form).ToArray(), Function(f) TypeOf f Is frmOptions)
            Assert.NotNull(options)
            options.Close()
            ' "Convert Multiple Solutions" opens a modal window with that caption.
            Assert.Equal(New String() {"Convert Multiple Solutions"}, Dismissing(Sub() ClickToolBar(pick, "Convert Multiple Solutions")))
        End Using
    End Sub

    <Fact>
    Public Sub AboutFromPickProjectsShowsProgramVersionAndFramework()
        OpenSampleSolution()
        Dim version As String = Nothing
        Dim framework As String = Nothing
        Using pick As New frmPickProjects
            pick.Show()
            ' The labels are copied into locals inside inspect, because the About window is closed
            ' by the time the assertions run.
            Assert.Equal(New String() {"About " & ModJSharp.Program}, Dismissing(Sub() Raise(pick, "mnuAbout_Click"), Sub(about)
                                                                                                                       version = ControlNamed(about, "lblVersion").Text
                                                                                                                       framework = ControlNamed(about, "lblVbVersion").Text
                                                                                                                   End Sub))
        End Using
        Assert.Equal(ModJSharp.Program & ", Version " & ModMain.ProgramVersion, version)
        Assert.Equal("For Visual Basic 2002/2003 Projects", framework)
    End Sub

    <Fact>
    Public Sub AddProjectsAddsFolderProjectsToSolutionAndSubfoldersOnlyWhenAsked()
        Dim root As String = Path.GetDirectoryName(ConversionTests.CopySample("Sample"))
        Connect.applicationObject = New VSHost.Dte
        ' The folder's top level holds no project file, only the Sample subfolder does. So the
        ' first pass adds 0 projects and only the pass with subfolders finds Sample.vbproj.
        For Each subfolders As Boolean In New Boolean() {False, True}
            Using add As New frmAddProjects
                add.Show()
                ControlNamed(add, "txtFolder").Text = root
                CType(ControlNamed(add, "chkSubfolders"), CheckBox).Checked = subfolders
                Assert.Equal(New String() {If(subfolders, "1", "0") & " Projects Added"}, Dismissing(Sub() Raise(add, "btnOk_Click")))
            End Using
        Next
        Dim added As New ArrayList
        For Each project As EnvDTE.Project In Connect.applicationObject.Solution.Projects
            added.Add(project.FullName)
        Next
        ' After both passes the solution holds Sample.vbproj exactly once.
        Assert.Equal(New Object() {Path.Combine(root, "Sample", "Sample.vbproj")}, added.ToArray())
    End Sub

    <Fact>
    Public Sub AddSolutionsListsFolderSolutionsHavingVBProjects()
        Dim root As String = OpenSampleSolution()
        ' A second solution sits in a subfolder, so it is found only because subfolders are
        ' searched.
        File.Copy(Path.Combine(root, "Sample.sln"), Path.Combine(root, "Sample", "Copy.sln"))
        ' A solution file with only its header names no projects and must be left out, so "2
        ' Solutions Added" counts just the two real ones.
        File.WriteAllText(Path.Combine(root, "NoVB.sln"), "Microsoft Visual Studio Solution File, Format Version 8.00" & vbCrLf)
        Using window As New frmConvertMultipleSolutions, add As New frmAddSolutions(window)
            window.Show()
            add.Show()
            ControlNamed(add, "txtFolder").Text = root
            CType(ControlNamed(add, "chkSubfolders"), CheckBox).Checked = True
            Assert.Equal(New String() {"2 Solutions Added"}, Dismissing(Sub() Raise(add, "btnOk_Click")))
            Dim rows As ListView.ListViewItemCollection = CType(ControlNamed(window, "lvSolutions"), ListView).Items
            Assert.Equal(2, rows.Count)
            ' A new row reads "Not Converted", then the solution path, then its project count.
            Assert.Equal(New String() {"Not Converted", Path.Combine(root, "Sample.sln"), "1"}, New String() {rows(0).Text, rows(0).SubItems(1).Text, rows(0).SubItems(2).Text})
            Assert.Equal(Path.Combine(root, "Sample", "Copy.sln"), rows(1).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertAllSavesEachSolutionWithItsJSharpProjectsAndCountsBuildErrors()
        Dim solution As String = Path.Combine(OpenSampleSolution(), "Sample.sln")
        Using window As New frmConvertMultipleSolutions
            window.Show()
            ' A row has seven columns. Index 6 is read back as the compiler error count after
            ' conversion.
            Dim row As New ListViewItem(New String() {"Not Converted", solution, "1", "", "", "", ""})
            CType(ControlNamed(window, "lvSolutions"), ListView).Items.Add(row)
            ' "Convert All" ends with a modal window captioned "Solutions Converted".
            Assert.Equal(New String() {"Solutions Converted"}, Dismissing(Sub() ClickToolBar(window, "Convert All")))
            Assert.Equal(New String() {"Converted", "0"}, New String() {row.Text, row.SubItems(6).Text})
        End Using
        Dim text As String = File.ReadAllText(solution)
        ' The solution file is rewritten on disk and now lists the J# project beside the VB one.
        Assert.Contains("""Sample"", ""Sample\Sample.vbproj""", text)
        Assert.Contains("""SampleJS"", ""Sample\JS\SampleJS.vjsproj""", text)
    End Sub

    <Fact>
    Public Sub SolutionsListSavedToItsFileReadsBackAndClosesWithoutWarning()
        ' A unique temporary name keeps parallel or repeated runs from sharing a list file.
        Dim list As String = Path.Combine(Path.GetTempPath(), "vbtojs-" & Guid.NewGuid().ToString("N") & ".lst")
        Using window As New frmConvertMultipleSolutions
            window.Show()
            Dim rows As ListView.ListViewItemCollection = CType(ControlNamed(window, "lvSolutions"), ListView).Items
            rows.Add(New ListViewItem(New String() {"Converted", "/a/A.sln", "2", "100", "120", "3", "0"}))
            rows.Add(New ListViewItem(New String() {"Not Converted", "/b/B.sln", "1", "", "", "", ""}))
            window.FileName = list
            ' Save is called outside Dismissing, so with FileName already set it must open no
            ' dialog; any modal dialog would block the test here.
            ClickToolBar(window, "Save")
            ' Closing right after a save opens no window at all, which is the unsaved-changes
            ' check staying silent.
            Assert.Empty(Dismissing(Sub() window.Close()))
            Assert.False(window.Visible)
        End Using
        ' As OpenList reads a list once its open dialog has given the file name.
        Dim formatter As New BinaryFormatter
        ' The binder type is nested and non-public in the form, so it is created through
        ' reflection to read the file as the form would.
        formatter.Binder = CType(Activator.CreateInstance(GetType(frmConvertMultipleSolutions).GetNestedType("SolutionListBinder", BindingFlags.NonPublic)), SerializationBinder)
        Using stream As New FileStream(list, FileMode.Open)
            Dim read As ArrayList = CType(formatter.Deserialize(stream), ArrayList)
            ' Rows come back in the order they were saved, with the solution path in column 1.
            Assert.Equal(New String() {"/a/A.sln", "/b/B.sln"}, Texts(Array.ConvertAll(read.ToArray(), Function(l) CType(l, ListViewItem).SubItems(1).Text)))
            Assert.Equal("120", CType(read(0), ListViewItem).SubItems(4).Text)
        End Using
        File.Delete(list)
    End Sub

    <Fact>
    Public Sub RemovingSelectedSolutionsLeavesOthersAndClosingWarnsOfUnsavedList()
        Using window As New frmConvertMultipleSolutions
            window.Show()
            Dim view As ListView = CType(ControlNamed(window, "lvSolutions"), ListView)
            view.Items.Add(New ListViewItem(New String() {"Not Converted", "/a/A.sln", "1", "", "", "", ""}))
            view.Items.Add(New ListViewItem(New String() {"Not Converted", "/b/B.sln", "1", "", "", "", ""}))
            ' Only the first row is selected, so removal must take exactly that row.
            view.Items(0).Selected = True
            Raise(window, "mnuRemoveSelectedSolution_Click")
            Assert.Equal("/b/B.sln", view.Items(0).SubItems(1).Text)
            ' The status bar count follows the removal, going from 2 rows to 1.
            Assert.Equal("1 solutions", CType(ControlNamed(window, "sbStatus"), StatusBar).Panels(0).Text)
            ' The removal changed the list without a save, so closing shows the unsaved-changes
            ' warning.
            Assert.Equal(New String() {"Warning - Unsaved Changes"}, Dismissing(Sub() window.Close()))
        End Using
    End Sub

    <Fact>
    Public Sub StatisticsSumConvertedSolutionsAndCountProjectsOfAll()
        Dim shown As String = Nothing
        Using window As New frmConvertMultipleSolutions
            window.Show()
            Dim rows As ListView.ListViewItemCollection = CType(ControlNamed(window, "lvSolutions"), ListView).Items
            rows.Add(New ListViewItem(New String() {"Converted", "/a/A.sln", "2", "100", "120", "3", "0"}))
            rows.Add(New ListViewItem(New String() {"Converted", "/b/B.sln", "1", "50", "80", "", "2"}))
            rows.Add(New ListViewItem(New String() {"Not Converted", "/c/C.sln", "1", "", "", "", ""}))
            ' The statistics window is modal; its text is read before Dismissing closes it.
            Dismissing(Sub() ClickToolBar(window, "Show Statistics..."), Sub(box) shown = ControlNamed(box, "txtText").Text)
        End Using
        ' All three rows count toward solutions (3) and projects (2+1+1=4). Only the two converted
        ' rows add to projects converted (2+1=3). Lines add up to 100+50=150 VB and 120+80=200 J#.
        ' Warnings total 3 and errors 0+2=2, so an empty cell counts as zero. Only A has no
        ' compiler errors, giving 1. The percentage is taken over the 200 J# lines.
        Assert.Equal("Total Solutions: 3" & vbCrLf & "Solutions Converted: 2" & vbCrLf & "Total Projects: 4" & vbCrLf & _
                     "Projects Converted: 3" & vbCrLf & "Solutions Converted without Compiler Errors: 1" & vbCrLf & vbCrLf & _
                     "VB.Net Lines of Code: 150" & vbCrLf & "J# Lines of Code: 200" & vbCrLf & "Conversion Warnings: 3" & vbCrLf & _
                     "J# Compiler Errors: 2" & vbCrLf & "Percent Accurate: " & FormatPercent(195 / 200) & vbCrLf & vbCrLf, shown)
    End Sub

    <Fact>
    Public Sub OptionsShowsSettingsAndSavesChangesOnOK()
        Dim convertLen As Boolean = ApplicationSettings.ConvertLenFunction
        Dim afterConverting As String = ApplicationSettings.AfterConvertingActionString
        Try
            ApplicationSettings.ConvertLenFunction = False
            ' Setting the first string means the combo box should open on index 0.
            ApplicationSettings.AfterConvertingActionString = ApplicationSettings.AfterConvertingActionStrings(0)
            Using options As New frmOptions
                options.Show()
                Dim len As CheckBox = CType(ControlNamed(options, "chkConvertLenFunction"), CheckBox)
                Dim after As ComboBox = CType(ControlNamed(options, "cboAfterConvertingAction"), ComboBox)
                Assert.False(len.Checked)
                Assert.Equal(ApplicationSettings.AfterConvertingActionStrings(0), after.SelectedItem)
                len.Checked = True
                after.SelectedIndex = 1
                ' OK writes both controls back to ApplicationSettings; the Using block then
                ' disposes the window.
                Raise(options, "btnOK_Click")
            End Using
            Assert.True(ApplicationSettings.ConvertLenFunction)
            Assert.Equal(ApplicationSettings.AfterConvertingActionStrings(1), ApplicationSettings.AfterConvertingActionString)
        Finally
            ApplicationSettings.ConvertLenFunction = convertLen
            ApplicationSettings.AfterConvertingActionString = afterConverting
        End Try
    End Sub

    <Fact>
    Public Sub OptionsTryCodeConvertsSnippet()
        Using options As New frmOptions
            options.Show()
            ' Each array element becomes one line of the snippet in the text box.
            CType(ControlNamed(options, "txtScript"), TextBox).Lines = New String() {"Sub Greet()", "Dim s As String = ""hi""", "End Sub"}
            Raise(options, "btnConvert_Click")
            ' The VB declaration must come back as a J# declaration ending in a semicolon.
            Assert.Contains("String s = ""hi"";", ControlNamed(options, "txtConverted").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProblemReportPrintsOnMorePagesUntilAllProblemsAreOut()
        Dim dir As String = ConversionTests.CopySample("Sample")
        Dim problems As New VBCodeProblems(New VBProjectFile(Path.Combine(dir, "Sample.vbproj")))
        ' Forty empty-file problems, twenty for each of two files, are enough to need a second
        ' page at this page size.
        For i As Integer = 1 To 40
            Dim problem As New VBFileProblemEmptyFile
            problem.File = New VBFile(Path.Combine(dir, If(i <= 20, "Counter.vb", "Tools.vb")))
            problems.Add(problem)
        Next
        ' The icons ship beside the add-in; the test runner loads it from a shadow copy without them.
        For Each icon As String In New String() {"wrench.ico", "folder01.ico", "disk06.ico"}
            ' Each icon is copied only when missing, so repeated runs do not fail on an existing
            ' file.
            If Not File.Exists(ModMain.ApplicationStartupPath() & icon) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, icon), ModMain.ApplicationStartupPath() & icon)
        Next
        ' A second print starts again from the first problem.
        Using page As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(page)
            For run As Integer = 1 To 2
                Dim pages As Integer = 0
                Dim e As PrintPageEventArgs
                Do
                    ' Fresh arguments are built for each page, since PrintPage reports through
                    ' HasMorePages on the object it is given.
                    e = New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                    problems.PrintPage(e)
                    pages += 1
                Loop While e.HasMorePages AndAlso pages < 40
                ' Exactly two pages are expected on each run. A print that kept its place from the
                ' first run would give a different count on the second.
                Assert.Equal(2, pages)
            Next
        End Using
    End Sub

End Class
