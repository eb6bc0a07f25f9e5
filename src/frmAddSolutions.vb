''' <summary>
''' Scans a folder, optionally recursively, for .sln files and adds one row per solution that
''' mentions at least one .vbproj. Rows go to lvSolutions on the frmConvertMultipleSolutions passed
''' to the second constructor, which must be used because scanning writes through _frm. Each row
''' reads "Not Converted", then the path, then the project count, then four empty columns, for seven
''' columns in all. OK closes the open solution, scans, and sends progress text to the owning form's
''' UpdateStatus. CountVBProjects finds the count by text search, not by parsing the solution.
''' Solutions that fail while being added are silently skipped, and read errors count as zero
''' projects.
''' </summary>
Public Class frmAddSolutions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    Private _added As Integer = 0
    Private _frm As frmConvertMultipleSolutions
    Public Sub New(ByVal frm As frmConvertMultipleSolutions)
        Me.New()
        _frm = frm
    End Sub

    Private Sub llBrowse_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llBrowse.LinkClicked
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            txtFolder.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            MouseBusy()
            Dim dir As String = txtFolder.Text
            If Not System.IO.Directory.Exists(dir) Then
                ' The cursor is restored here because Exit Sub skips the MouseNormal call further
                ' down.
                MouseNormal()
                MsgBox("Folder " & dir & " doesn't exist", MsgBoxStyle.Critical, "Folder Doesn't Exist")
                Exit Sub
            End If
            _added = 0
            ' The True argument asks EnvDTE to save the open solution before closing it.
            Connect.applicationObject.Solution.Close(True)
            AddFolder(dir)
            UpdateStatus(_added & " solutions loaded")
            MsgBox(_added & " solutions were added to the current list.", MsgBoxStyle.Information, _added & " Solutions Added")
            MouseNormal()
            Me.Close()

        Catch exc As Exception
            HandleException(exc)

        End Try

    End Sub
    Private Sub UpdateStatus(ByVal msg As String)
        _frm.UpdateStatus(msg)

    End Sub
    Private Sub AddFolder(ByVal dirName As String)

        Try
            For Each fileName As String In System.IO.Directory.GetFiles(dirName, "*.sln")
                Try
                    UpdateStatus("Adding Solution " & fileName)
                    Dim numProjs As Integer = CountVBProjects(fileName)
                    ' Solutions with no VB project are left out of the list and the count.
                    If numProjs > 0 Then
                        Dim lvi As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Not Converted")
                        lvi.SubItems.Add(fileName)
                        lvi.SubItems.Add(CStr(numProjs))
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        _frm.lvSolutions.Items.Add(lvi)
                        ' Repainting after each row lets the list fill visibly during a long scan.
                        _frm.lvSolutions.Refresh()
                        _added += 1
                    End If
                Catch e As Exception
                End Try
            Next
            If chkSubfolders.Checked Then
                For Each s As String In System.IO.Directory.GetDirectories(dirName)
                    AddFolder(s)
                Next
            End If

        Catch exc As Exception
            HandleException(exc)

        End Try

    End Sub
    Private Function CountVBProjects(ByVal solutionName As String) As Integer
        Try
            ' A missing file yields 0, so its solution is dropped by the caller.
            If Not System.IO.File.Exists(solutionName) Then
                Return 0
            End If
            'Read the whole solution file.
            Dim s As System.IO.StreamReader = New System.IO.StreamReader(solutionName)
            Dim sol As String = s.ReadToEnd
            s.Close()
            Dim count As Integer = 0
            Dim i As Integer
            Do
                ' Each occurrence of ".vbproj" counts once, wherever it appears in the text. For
                ' "a.vbproj ... b.vbproj", the loop finds 2 matches and then returns 2 when InStr
                ' gives 0.
                i = InStr(sol, ".vbproj")
                If i = 0 Then
                    Return count
                End If
                count += 1
                ' Mid is 1-based, so i + 7 starts just past the 7-character ".vbproj" match.
                sol = Mid(sol, i + 7)
            Loop Until i = 0
            Return count

        Catch e As Exception
            ' On a read error the caller gets 0 and skips the solution after the error is
            ' reported.
            HandleException(e)
            Return 0

        End Try

    End Function

End Class
