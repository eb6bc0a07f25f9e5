Imports System.Net
Imports System.Windows.Forms

''' <summary>
''' The trial, the registration dialog, the settings kept between runs and the registration
''' report. Every setting a test changes is put back as it was found, since the registry is the
''' user's.
''' </summary>
Public Class TrialTests

    Private Const Section As String = "Settings"

    ''' <summary>
    ''' The registry text of each named setting ("" when unset), to be put back by Restore.
    ''' </summary>
    Private Shared Function Keep(ByVal ParamArray names() As String) As Hashtable
        Dim kept As New Hashtable
        For Each name As String In names
            kept(name) = GetSetting(AppName, Section, name, "")
        Next
        Return kept
    End Function

    Private Shared Sub Restore(ByVal kept As Hashtable)
        For Each name As String In kept.Keys
            If CStr(kept(name)) = "" Then
                If GetSetting(AppName, Section, name, "") <> "" Then DeleteSetting(AppName, Section, name)
            Else
                SaveSetting(AppName, Section, name, CStr(kept(name)))
            End If
        Next
    End Sub

    Private Shared Function Field(ByVal f As SettingsField) As String
        Return CStr(CInt(f))
    End Function

    ''' <summary>
    ''' The nag screen's message after its first showing, for an installation the given number of
    ''' days before the latest use. The form is not shown: its showing handler is called directly,
    ''' and disposing it raises no Closing, so an expired trial does not end the application.
    ''' </summary>
    Private Shared Function NagScreenAfter(ByVal daysUsed As Integer, ByRef goAwayEnabled As Boolean) As String
        ApplicationSettings.InstallationDate = ApplicationSettings.LatestUsage.AddDays(-daysUsed)
        Using nag As New frmNagScreen
            WindowTests.Raise(nag, "frmNagScreen_Activated")
            goAwayEnabled = WindowTests.ControlNamed(nag, "btnGoAway").Enabled
            Return WindowTests.ControlNamed(nag, "lblMessage").Text
        End Using
    End Function

    <Fact>
    Public Sub StartOfUseKeepsTrialAndNagScreenShowsDaysLeft()
        Dim kept As Hashtable = Keep(Field(SettingsField.LatestUsage))
        Dim installed As Date = ApplicationSettings.InstallationDate
        Try
            ModMain.DetermineIfTrialVersion()
            Assert.True(ModMain.IsTrialVersion)
            Dim goAway As Boolean
            Dim message As String = NagScreenAfter(5, goAway)
            Assert.Equal("You Have 10 Days Left in Your Trial Period.  There is a Trial Version Limitation of 1100 Lines of Code Per Project", message)
            Assert.True(goAway)
        Finally
            ApplicationSettings.InstallationDate = installed
            Restore(kept)
        End Try
    End Sub

    <Fact>
    Public Sub NagScreenExpiresOnlyAfterLastTrialDay()
        Dim installed As Date = ApplicationSettings.InstallationDate
        Try
            Dim goAway As Boolean
            Assert.StartsWith("You Have 0 Days Left", NagScreenAfter(ModMain.TrialDays, goAway))
            Assert.True(goAway)
            Assert.Equal("Trial Period Has Expired.  Please Purchase Program and Enter Unlock Code to Continue", NagScreenAfter(ModMain.TrialDays + 1, goAway))
            Assert.False(goAway)
        Finally
            ApplicationSettings.InstallationDate = installed
        End Try
    End Sub

    <Fact>
    Public Sub TrialDatesAreKeptForNextRunAndLatestUseOnlyMovesForward()
        Dim kept As Hashtable = Keep(Field(SettingsField.LatestUsage))
        Try
            ModMain.DetermineIfTrialVersion()
            Dim installed As Date = ApplicationSettings.InstallationDate
            Dim latest As Date = ApplicationSettings.LatestUsage
            Assert.Equal(installed, CDate(GetSetting(AppName, Section, Field(SettingsField.InstallationDate))))
            Assert.Equal(latest, CDate(GetSetting(AppName, Section, Field(SettingsField.LatestUsage))))
            Assert.True(Math.Abs(DateDiff(DateInterval.Second, latest, Now)) < 60)

            ' A clock set back does not move the latest use back.
            ApplicationSettings.LatestUsage = latest.AddDays(-3)
            Assert.Equal(latest, ApplicationSettings.LatestUsage)
            Assert.Equal(latest, CDate(GetSetting(AppName, Section, Field(SettingsField.LatestUsage))))
        Finally
            Restore(kept)
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationDialogEnablesOkOnlyForFullCodeAndKeyCheckRefusesInvalidCode()
        Using dialog As New frmEnterRegistrationCode
            WindowTests.Raise(dialog, "frmEnterRegistrationCode_Activated")
            Dim ok As Control = WindowTests.ControlNamed(dialog, "btnOk")
            Dim code As Control = WindowTests.ControlNamed(dialog, "txtCode")
            Assert.False(ok.Enabled)
            code.Text = "AAAAA-AAAAA-AAAAA-AAAAA-AAAA"
            Assert.False(ok.Enabled)
            code.Text = " AAAAA-AAAAA-AAAAA-AAAAA-AAAAA "
            Assert.True(ok.Enabled)
            code.Text = ""
            Assert.False(ok.Enabled)
        End Using
        Assert.False(New KeyGenerator().CheckKey("AAAAA-AAAAA-AAAAA-AAAAA-AAAAA"))
        Assert.True(ModMain.IsTrialVersion)
    End Sub

    ''' <summary>
    ''' The query of the first GET with the given action that reaches the listener within the
    ''' timeout, or Nothing. Each request is answered with an empty 200; a wait still pending at
    ''' the timeout is kept in pending for the next call.
    ''' </summary>
    Private Shared Function ReportReceived(ByVal listener As HttpListener, ByRef pending As Threading.Tasks.Task(Of HttpListenerContext), ByVal action As String, ByVal timeoutMs As Integer) As Specialized.NameValueCollection
        Dim deadline As Date = Now.AddMilliseconds(timeoutMs)
        Do While Now < deadline
            If pending Is Nothing Then pending = listener.GetContextAsync()
            If Not pending.Wait(CInt(Math.Max(1, (deadline - Now).TotalMilliseconds))) Then Return Nothing
            Dim context As HttpListenerContext = pending.Result
            pending = Nothing
            Dim query As Specialized.NameValueCollection = context.Request.QueryString
            Dim method As String = context.Request.HttpMethod
            context.Response.Close()
            If method = "GET" AndAlso query("action") = action Then Return query
        Loop
        Return Nothing
    End Function

    <Fact>
    Public Sub RegistrationReportReachesReportAddressUnlessSwitchedOff()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim switch As String = ModMain.ApplicationStartupPath() & "__x.dat"
        Dim kept As Hashtable = Keep("PostCgi")
        Dim pending As Threading.Tasks.Task(Of HttpListenerContext) = Nothing
        Try
            SaveSetting(AppName, Section, "PostCgi", "http://127.0.0.1:" & port & "/track")

            File.WriteAllText(switch, "")
            Tracker.Track(TrackerMode.Register)
            Assert.Null(ReportReceived(listener, pending, "register", 3000))
            File.Delete(switch)

            Tracker.Track(TrackerMode.Register)
            Dim query As Specialized.NameValueCollection = ReportReceived(listener, pending, "register", 10000)
            Assert.NotNull(query)
            Assert.Equal(ModJSharp.Program, query("program"))
            Assert.Equal(ModMain.ProgramVersion(), query("version"))
            Assert.Equal(ApplicationSettings.RegistrationCode, If(query("regcode"), ""))
            Assert.Equal("False", query("final"))
        Finally
            ' The later posts read the restored address, so none of them comes here.
            Restore(kept)
            If File.Exists(switch) Then File.Delete(switch)
            listener.Close()
        End Try
    End Sub

End Class
