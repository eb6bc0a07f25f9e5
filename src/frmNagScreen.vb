''' <summary>
''' Shows a trial reminder offering to buy the program, enter a registration code or dismiss the
''' screen. On first activation it shows the days left, or an expiry notice with dismissal disabled;
''' on closing it recomputes the days and exits the application if the trial has expired and the
''' program is not registered.
''' </summary>
Public NotInheritable Class frmNagScreen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both Activated and Shown are handled, so this flag keeps the setup to one run.
    ''' </summary>
    Private _firstTime As Boolean = True
    Private Sub btnBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuyProgram.Click
        modVbtocs.BuyProgram()
    End Sub

    Private Sub btnEnterCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnterCode.Click
        Try
            Dim enterCode As frmEnterRegistrationCode = New frmEnterRegistrationCode
            enterCode.ShowDialog()

            ' ShowDialog is modal, so this check runs after the code dialog closes; exceptions are
            ' swallowed.
            If Not ModMain.IsTrialVersion Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnGoAway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoAway.Click
        Me.Close()
    End Sub


    Private Sub frmNagScreen_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        If _firstTime Then
            _firstTime = False

            modVbtocs.SetLanguageName(lblTitle)

            ' With 30 trial days and 31 days between installation and latest usage, daysIn is -1,
            ' the expired case.
            Dim daysIn As Integer = ModMain.TrialDays - DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, ApplicationSettings.LatestUsage)

            If daysIn < 0 Then
                btnGoAway.Enabled = False
                lblMessage.Text = "Trial Period Has Expired.  Please Purchase Program and Enter Unlock Code to Continue"
            Else
                lblMessage.Text = "You Have " & daysIn & " Days Left in Your Trial Period.  There is a Trial Version Limitation of " & ModMain.TrialLines & " Lines of Code Per Project"
            End If

        End If
    End Sub

    Private Sub frmNagScreen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim daysIn As Integer = ModMain.TrialDays - DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, ApplicationSettings.LatestUsage)

        If daysIn < 0 Then
            If Not ApplicationSettings.Registered Then
                ' This ends the whole program, not just this form.
                Application.Exit()
            End If
        End If
    End Sub

End Class
