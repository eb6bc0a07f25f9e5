' Lists the VB.Net projects of the open Visual Studio solution in a checked list, lets the user
' pick some and hands them to frmConvertingMultipleProjects for conversion to J#. LoadProjects
' fills both lstProjects and the projects table under the same project name, and Convert later
' uses each checked item's text as the key back into that table. lstProjects_ItemCheck refuses
' checks on items tagged as over the trial limit, so every checked item is a bare project name.
' Menu items and toolbar buttons all route to the same private helpers.
Imports EnvDTE

Public Class frmPickProjects

    ''' <summary>
    ''' Maps project name to its EnvDTE.Project. The keys must match the text of list items that can
    ''' be checked, because Convert looks projects up by that text.
    ''' </summary>
    Dim projects As New Hashtable

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmPickProjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The framework version check runs first so that nothing is listed if it throws;
            ' HandleException then deals with it.
            modMain.CheckDotNetFrameworkVersion()
            If IsTrialVersion Then
                Me.Text = Me.Text & " - Trial Version"
            Else
                Me.Text = Me.Text & " - Full Registered Version"
            End If
            LoadProjects()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub LoadProjects()
        Try
            lstProjects.Items.Clear()
            ' A project whose FullName or Name access throws is skipped by the inner empty Catch,
            ' so one bad project does not stop the listing.
            For Each proj As Project In Connect.applicationObject.Solution.Projects
                Try
                    ' Upper-casing before Like makes the extension test case-insensitive; for
                    ' example, "C:\App\app.vbproj" becomes "C:\APP\APP.VBPROJ" and matches
                    ' "*.VBPROJ".
                    If proj.FullName.ToUpper Like "*.VBPROJ" Then
                        If IsTrialVersion AndAlso ModJSharp.ExceedTrialLimitations(proj) Then
                            ' The suffix begins with "(Exceeds", which lstProjects_ItemCheck
                            ' searches for to keep this item from being checked.
                            lstProjects.Items.Add(proj.Name & " (Exceeds Trial Limitations of " & TrialLines & " lines)")
                        Else
                            lstProjects.Items.Add(proj.Name)
                        End If
                        projects.Add(proj.Name, proj)
                    End If
                Catch ex As Exception
                End Try
            Next
            ' if only one project, check by default
            If lstProjects.Items.Count = 1 Then SelectAll()
            ' The count includes trial-limited projects, which are listed but cannot be checked.
            StatusBar1.Text = lstProjects.Items.Count & " VB.Net Projects Found"
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llConversionOptions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ConversionOptions()
    End Sub

    Private Sub ConversionOptions()
        Try
            ' Shown modelessly with Show, unlike the other dialogs, so this form stays usable
            ' while options are open.
            Dim frm As New frmOptions
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llSelectAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        SelectAll()
    End Sub

    Private Sub SelectAll()
        For i As Int32 = 0 To lstProjects.Items.Count - 1
            ' Setting a check raises lstProjects_ItemCheck for each item, so trial-limited
            ' projects stay unchecked even here.
            Me.lstProjects.SetItemChecked(i, True)
        Next i
    End Sub

    Private Sub ClearAll()
        For i As Int32 = 0 To lstProjects.Items.Count - 1
            Me.lstProjects.SetItemChecked(i, False)
        Next i
    End Sub

    Private Function Solution() As EnvDTE.Solution
        Return Connect.applicationObject.Solution
    End Function

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Convert()
    End Sub

    Private Sub Convert()
        Try
            ' The two checks are kept apart so the user is told whether the solution has no VB.Net
            ' projects or none were ticked.
            If lstProjects.Items.Count = 0 Then
                MsgBox("There are no VB.Net projects loaded in your current solution to convert. Please load a VB.Net project into Visual Studio and then try to convert.", MsgBoxStyle.Information, "No VB.Net Project in Solution")
                Return
            End If
            If lstProjects.CheckedItems.Count = 0 Then
                MsgBox("Please check projects you wish to convert to J#", MsgBoxStyle.Information, "No Project Selected")
                Return
            End If

            ' Check if applicable converted projects currently exist 
            ' We do this in frmpickprojects because the frmConvertingMultipleProjects class
            ' can't pop up a dialog too.
            Dim AlreadyPromptedToOverwrite As Boolean = False
            Dim projectsToConvert As New ArrayList
            Dim projName As String
            Dim vbProject As EnvDTE.Project
            ' Each checked item is a plain project name, because tagged items can't be checked, so
            ' it is a valid key into projects.
            For Each projName In Me.lstProjects.CheckedItems
                vbProject = projects.Item(projName)
                Dim jsProjectFile As New VBProjectFile(vbProject.FullName)
                ' The expected J# project path is built from the target directory and file name,
                ' and then matched against projects already in the solution.
                Dim jsProjectFullName As String = jsProjectFile.TargetDirectory() & jsProjectFile.TargetFileName
                projectsToConvert.Add(jsProjectFile)
                Try
                    For Each prj As EnvDTE.Project In Solution().Projects
                        If prj.FullName = jsProjectFullName Then
                            ' The prompt is shown at most once per run, and only when the setting
                            ' is on; answering No ends the whole conversion before anything is
                            ' started.
                            If ApplicationSettings.PromptIfAlreadyConverted AndAlso Not AlreadyPromptedToOverwrite AndAlso MsgBox("Warning - Existing J# converted projects will be overwritten.  Are you sure you want to proceed?", MsgBoxStyle.YesNo, "Overwrite Existing J# Conversions") = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            ' Set even when the setting suppresses the prompt, which then ends the
                            ' search for this project after the first match.
                            AlreadyPromptedToOverwrite = True
                            Exit For
                        End If
                    Next
                Catch e2 As Exception
                    ' ignore exception.  assume that project
                    ' does not exist in solution.
                End Try
            Next

            Dim fm As New frmConvertingMultipleProjects(projectsToConvert)
            ' Modal, so this form closes only after the conversion dialog is dismissed.
            fm.ShowDialog()
            Me.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub mnuLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicense.Click
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        SelectAll()
    End Sub

    Private Sub mnuClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearAll.Click
        ClearAll()
    End Sub

    Private Sub mnuConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Convert()
    End Sub

    Private Sub mnuConversionOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionOptions.Click
        ConversionOptions()
    End Sub

    Private Sub mnuAddVBprojectsToSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddVBprojectsToSolution.Click
        AddProjectsToSolution()
    End Sub

    Private Sub AddProjectsToSolution()
        Try
            Dim frm As New frmAddProjects
            frm.ShowDialog()
            ' Reloaded so projects added through frmAddProjects appear in the list.
            LoadProjects()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPurchase.Click
        Try
            BuyProgram()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Try
            Dim frm As New frmEnterRegistrationCode
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Try
            Dim frm As New frmAbout
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub lstProjects_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstProjects.ItemCheck
        Try
            If e.NewValue = CheckState.Checked Then
                ' The item's text starts with the project name, so a tagged item has "(Exceeds" at
                ' an index above zero; for "App (Exceeds ...)" it is 4. Setting NewValue to
                ' Unchecked cancels the check before it takes effect.
                If lstProjects.Items(e.Index).ToString.IndexOf("(Exceeds") > 0 Then
                    e.NewValue = CheckState.Unchecked
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub mnuConvertMultipleSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertMultipleSolutions.Click
        ConvertMultipleSolutions()
    End Sub

    Private Sub ConvertMultipleSolutions()
        Try
            Dim frm As New frmConvertMultipleSolutions
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Try
            ' Buttons are told apart by their caption, so each caption must match one of these
            ' strings exactly; any other caption reports "Option not implemented".
            Dim op As String = e.Button.Text
            If op = "Convert" Then
                Convert()
            ElseIf op = "Options" Then
                ConversionOptions()
            ElseIf op = "Select All" Then
                SelectAll()
            ElseIf op = "Select None" Then
                ClearAll()
            ElseIf op = "Convert Multiple Solutions" Then
                ConvertMultipleSolutions()
            Else
                MsgBox("Option not implemented", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


End Class
