''' <summary>
''' Collects a name, organization, email and registration code, checks the code with
''' KeyGenerator.CheckKey, and on success saves all of them to ApplicationSettings, marks the
''' program registered and closes. The OK button is enabled only by txtCode_TextChanged, and the
''' Activated/Shown handler disables it the first time the form appears. If the program is already
''' registered, that handler fills the fields from ApplicationSettings and locks the code box.
''' Meanwhile a timer slides a lock picture back and forth until OK succeeds or Cancel is clicked.
''' </summary>
Public NotInheritable Class frmEnterRegistrationCode
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Horizontal step in pixels for the lock picture; its sign flips at the form edges.
    ''' </summary>
    Private hInterval As Int32 = 1
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Once the picture passes 40 pixels short of the form width it moves left, and below 10 it
        ' moves right, so it bounces between those bounds one pixel per tick.
        If picLock.Left > Me.Width - 40 Then hInterval = -1
        If picLock.Left < 10 Then hInterval = 1
        picLock.Left += hInterval

    End Sub
    ''' <summary>
    ''' Lets the Activated/Shown setup run only once, since Activated fires again whenever the form
    ''' regains focus.
    ''' </summary>
    Dim _firstActivated As Boolean = True

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Fields are checked in order and only the first empty one gets a message and focus,
            ' so each click reports one problem.
            If txtName.Text.Trim = "" Then
                MsgBox("Please Enter Name", MsgBoxStyle.OKOnly, "Name Missing")
                txtName.Focus()
                Exit Sub
            End If

            If txtOrganizationName.Text.Trim = "" Then
                MsgBox("Please Enter Organization Name", MsgBoxStyle.OKOnly, "Organization Name Missing")
                txtOrganizationName.Focus()
                Exit Sub
            End If

            If txtEmail.Text.Trim = "" Then
                MsgBox("Please Enter Email Address", MsgBoxStyle.OKOnly, "Email Address Missing")
                txtEmail.Focus()
                Exit Sub
            End If

            Dim sCode As String = Trim(txtCode.Text)
            If sCode.Length = 0 Then
                MsgBox("You Must Enter a Registration Code", MsgBoxStyle.OKOnly, "Missing Code")
            Else


                Dim kg As New KeyGenerator
                ' On a valid code every field is saved trimmed and LastUsageReported is set to the
                ' current time before the registration is tracked.
                If kg.CheckKey(txtCode.Text) = True Then
                    MouseBusy()
                    ApplicationSettings.Registered = True
                    ApplicationSettings.RegistrationCode = txtCode.Text.Trim
                    ApplicationSettings.Name = Me.txtName.Text.Trim
                    ApplicationSettings.OrganizationName = Me.txtOrganizationName.Text.Trim
                    ApplicationSettings.EmailAddress = txtEmail.Text.Trim
                    ApplicationSettings.LastUsageReported = Now()

                    ' Tracking errors are swallowed so a failed report cannot block the unlock,
                    ' which is already saved.
                    Try
                        Tracker.Track(TrackerMode.Register)
                    Catch : End Try
                    MouseNormal()
                    MsgBox("Program Successfully Unlocked", MsgBoxStyle.OKOnly, "Unlocked Sucessfully")
                    IsTrialVersion = False
                    Timer1.Enabled = False
                    Me.Close()

                Else
                    MouseNormal()
                    MsgBox("Invalid Registration Code Entered", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Invalid Key")
                End If
            End If
        Catch ex As Exception
            MouseNormal()
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            MouseNormal()
            Timer1.Enabled = False
            Me.Close()
        Catch
            Me.Close()
        End Try
    End Sub

    Private Sub llGetRegistrationCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGetRegistrationCode.LinkClicked
        BuyProgram()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmEnterRegistrationCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        ''' only enable OK button if 25 digits entered (dashes ignored)
        Dim s As String = Me.txtCode.Text.Trim
        ' For example "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY" leaves 25 characters and enables OK, while
        ' 24 characters keep it disabled.
        s = s.Replace("-", "")
        If s.Length = 25 Then
            Me.btnOk.Enabled = True
        Else
            Me.btnOk.Enabled = False
        End If
    End Sub

    Private Sub frmEnterRegistrationCode_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ' The license button is hidden on every activation and every showing, not just the first.
        Me.btnLicense.Visible = False
        If _firstActivated Then
            _firstActivated = False
            Me.btnOk.Enabled = False
            If ApplicationSettings.Registered Then
                Me.btnOk.Enabled = False
                Me.txtName.Text = ApplicationSettings.Name
                Me.txtOrganizationName.Text = ApplicationSettings.OrganizationName
                Me.txtEmail.Text = ApplicationSettings.EmailAddress
                ' Setting this text raises TextChanged, which keeps OK disabled because the text
                ' is not 25 characters long.
                Me.txtCode.Text = "Already Registered"
                Me.txtCode.Enabled = False
            End If
        End If
    End Sub

End Class
