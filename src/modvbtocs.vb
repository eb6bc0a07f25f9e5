' User-interface helpers for the converter's forms. They switch the mouse cursor, let the user
' pick a project and check it against the running framework before converting, open files through
' the shell, fill controls from a row of values by matching tags, and put the target-language name
' into captions. Most helpers catch and ignore every exception, so a failure leaves the interface
' unchanged.
Option Strict On
Option Explicit On 

Module modVbtocs

    Public Sub MouseBusy()
        Try
            'Display busy mouse
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' `DoEvents` processes pending messages so the new cursor shows before any long work
            ' starts.
            Windows.Forms.Application.DoEvents()
        Catch ex As System.Exception
        End Try
    End Sub

    Public Sub MouseNormal()
        Try
            'Display normal mouse
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Windows.Forms.Application.DoEvents()
        Catch ex As System.Exception
        End Try
    End Sub

    Public Sub MouseHand()
        Try
            'Display help mouse
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Hand
            Windows.Forms.Application.DoEvents()
        Catch ex As System.Exception
        End Try
    End Sub

    Public Sub EndProgram()
        Try
        Catch ex As System.Exception
        End Try
    End Sub

    Public Sub ConvertProject()

        Try
            Dim open As New OpenFileDialog()
            open.CheckFileExists = True
            open.Title = "Pick VB.Net Project to Convert"
            open.AddExtension = True
            open.Filter = "VB.Net Project Files|*.vbproj"
            open.DefaultExt = ".vbproj"
            open.Multiselect = False
            ' The dialog result isn't checked; a cancel leaves `FileName` empty, which the next
            ' line handles.
            open.ShowDialog()
            If open.FileName = "" Then Exit Sub

            ' The project format and the running framework must agree: a 2005 project needs
            ' framework 2.0, and a 2002/2003 project needs a framework other than 2.0. A mismatch
            ' shows a message and stops.
            If ModMain.IsVS2005ProjectFile(open.FileName) Then
                If Not ModMain.IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2005 project.  It must be converted with the 2005 version of the " & ModJSharp.Program, MsgBoxStyle.Critical, "VB 2005 Project")
                    Exit Sub
                End If
            Else
                If ModMain.IsDotNetFramework20 Then
                    MsgBox("This is a Visual Basic 2002/2003 project.  It must be converted with the 2002/2003 version of the " & ModJSharp.Program, MsgBoxStyle.Critical, "VB 2002/2003 Project")
                    Exit Sub
                End If
            End If

            ' Passes the chosen path to the String overload.
            ConvertProject(open.FileName)
        Catch ex As System.Exception
            ' Any error from the dialog or the checks is shown to the user as a critical message.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Project")
        End Try

    End Sub

    Public Sub ConvertProject(ByVal fileName As String)
        Try
        Catch ex As System.Exception
        End Try

    End Sub

    Public Sub ConvertMultipleProjects()
        Try
        Catch ex As System.Exception
        End Try

    End Sub

    Public Sub UnlockProgram()
        Try
            ' Shows the registration form modally; errors are ignored.
            Dim frm As New frmEnterRegistrationCode
            frm.ShowDialog()
        Catch ex As System.Exception
        End Try

    End Sub

    Public Sub BuyProgram()

        Try
            System.Diagnostics.Process.Start("http://www.regnow.com/softsell/nph-softsell.cgi?item=YOUR_ITEM_ID")
        Catch ex As System.Exception
        End Try

    End Sub

    Public Sub LorneRexWebsite()

        Try
            System.Diagnostics.Process.Start("http://www.softwarevendor.example")
        Catch
        End Try

    End Sub

    Public Sub StartFile(ByVal fileName As String)

        Try
            ' Starting a file path opens it with the program the shell associates with it.
            System.Diagnostics.Process.Start(fileName)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Depth-first: each child's own descendants are filled before the child itself is matched, and
    ''' the starting control itself is never matched. A child whose `Tag` equals a key, after
    ''' trimming and ignoring case, gets that value as text. For example, `Tag` " name " matches key
    ''' "NAME".
    ''' </summary>
    Public Sub PopulateFromRow(ByVal ctrl As Control, ByVal row As Hashtable)
        Dim c As Control
        Dim key As String
        For Each c In ctrl.Controls
            PopulateFromRow(c, row)
            For Each key In row.Keys
                If c.Tag IsNot Nothing AndAlso CStr(c.Tag).ToUpper.Trim = key.ToUpper.Trim Then
                    c.Text = CStr(row(key))
                End If
            Next
        Next
    End Sub

    Public Sub SetLanguageName(ByVal c As Control)
        ' Every "C#" in the caption is replaced; separate overloads serve toolbar buttons, column
        ' headers and menu items, which aren't controls.
        c.Text = c.Text.Replace("C#", ModJSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As ToolBarButton)
        c.Text = c.Text.Replace("C#", ModJSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As ColumnHeader)
        c.Text = c.Text.Replace("C#", ModJSharp.TargetLanguageName)
    End Sub

    Public Sub SetLanguageName(ByVal c As MenuItem)
        c.Text = c.Text.Replace("C#", ModJSharp.TargetLanguageName)
    End Sub
End Module
