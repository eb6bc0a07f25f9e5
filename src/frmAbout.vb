' About dialog that refreshes its title, version, Visual Basic edition and registration labels
' whenever it is shown or activated, and closes on the Close button.
Option Strict Off
Option Explicit On
Public Class frmAbout

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click

    End Sub

    ''' <summary>
    ''' Handles both Shown and Activated, so the labels are rebuilt each time the form regains
    ''' focus; CheckDotNetFrameworkVersion runs before IsDotNetFramework20 is read.
    ''' </summary>
    Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        CheckDotNetFrameworkVersion()

        Me.Text = "About " & Program
        lblVersion.Text = Program & ", Version " & ProgramVersion
        lblVersion.Refresh()

        If IsDotNetFramework20 Then
            lblVbVersion.Text = "For Visual Basic 2005 Projects"
        End If

        If ApplicationSettings.Registered Then
            lblRegistration.Text = ApplicationSettings.Name & vbCrLf & ApplicationSettings.OrganizationName
        Else
            lblRegistration.Text = "*** TRIAL VERSION ***"
        End If
    End Sub
End Class
