' Lets the user pick a folder and adds each .vbproj file found there, and optionally in every
' subfolder, to the solution open in Connect.applicationObject. The OK handler checks that the
' folder exists, resets the counter and hands the path to the recursive AddFolder, which bumps
' _added once per project added. The total is then reported and the form closes.
Imports EnvDTE

Public Class frmAddProjects
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' Projects added during the current OK click. It is reset before each scan, so a second run
    ''' does not add to the first total.
    ''' </summary>
    Private _added As Integer = 0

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
            Dim dir As String = txtFolder.Text
            If Not System.IO.Directory.Exists(dir) Then
                MsgBox("Folder " & dir & " doesn't exist", MsgBoxStyle.Critical, "Folder Doesn't Exist")
                Exit Sub
            End If
            _added = 0
            AddFolder(dir)
            MsgBox(_added & " VB.Net projects were added to the current solution.", MsgBoxStyle.Information, _added & " Projects Added")
            Me.Close()

        Catch exc As Exception
            HandleException(exc)

        End Try

    End Sub
    Private Sub AddFolder(ByVal dirName As String)
        Try

            ' Only files directly in this folder match, because subfolders are handled by the
            ' recursion below. A project that fails to load is skipped and not counted.
            For Each fileName As String In System.IO.Directory.GetFiles(dirName, "*.vbproj")
                Try
                    Connect.applicationObject.Solution.AddFromFile(fileName, False)
                    _added += 1
                Catch e As Exception
                End Try
            Next
            ' The checkbox is read again at every level, so when it is ticked the whole directory
            ' tree is walked.
            If chkSubfolders.Checked Then
                For Each s As String In System.IO.Directory.GetDirectories(dirName)
                    AddFolder(s)
                Next
            End If

        Catch exc As Exception
            ' A failure listing one folder is reported and the rest of that folder's subtree is
            ' skipped. The caller's loop still goes on to its sibling folders.
            HandleException(exc)

        End Try

    End Sub
End Class
