''' <summary>
''' Sends usage reports on background threads so the caller does not wait on the network. Track
''' stores the mode in a module field and starts TrackThread, which builds request strings through
''' CollectData and sends them through PostData: a GET, a 15 second pause, a POST when the mode is
''' Register or Usage, and a final POST to a second endpoint. Converted likewise stores the project
''' in a module field and starts ConvertedThread, which posts one conversion record built with that
''' project. Both threads read these fields only when they run, so a second call made before then
''' replaces the value the first thread will see.
''' </summary>
Public Module Tracker
	Private currentTrackerMode As TrackerMode
	Private convertedProject As VBProjectFile

	Public Sub Track(ByVal tm As TrackerMode)
		Try
			currentTrackerMode = tm
			' When a file named __x.dat exists in the startup folder, no thread starts and nothing
			' is sent.
			If (IO.File.Exists(ApplicationStartupPath & "__x.dat")) Then Return
			Dim pt As New Threading.Thread(AddressOf TrackThread)
			pt.Start()
		Catch e As Exception

		End Try
	End Sub

	Private Sub TrackThread()
		Try
			Dim publisherCode As String = "YOUR_PUBLISHER_CODE"
			Dim publisherPassword As String = "YOUR_PUBLISHER_PASSWORD"

			Dim cmdAction As String = ""
			' A mode other than Register or Usage leaves cmdAction empty; the GET and the final
			' POST still go out with it, but the middle POST is skipped.
			If (currentTrackerMode = TrackerMode.Register) Then
				cmdAction = "register"
			ElseIf (currentTrackerMode = TrackerMode.Usage) Then
				cmdAction = "usage"
			End If
			Dim pgmVersion As String = ProgramVersion
			Dim registrationCode As String = ApplicationSettings.RegistrationCode
			Dim regEmail As String = ""
			Dim Collector As New CollectData
			Dim param As String = Collector.GetParameterString(Collector.GET_, _
					   publisherCode, publisherPassword, _
					   cmdAction, Program, pgmVersion, registrationCode, regEmail, Nothing, False)

			Dim X As New PostData
			' Each send has its own empty Catch, so one failed request does not stop the later
			' ones.
			Try
				X.GetMethod(param)
			Catch
			End Try

			' Waits 15 seconds (15000 ms) between the GET and the POSTs.
			System.Threading.Thread.Sleep(15000)

			If (currentTrackerMode = TrackerMode.Register OrElse currentTrackerMode = TrackerMode.Usage) Then
				Collector = New CollectData
				param = Collector.GetParameterString(Collector.POST, _
						   publisherCode, publisherPassword, _
						   cmdAction, Program, pgmVersion, registrationCode, regEmail, Nothing, False)
				X = New PostData
				Try
					X.PostMethod(param)
				Catch
				End Try
			End If

			' X and Collector are reused here: they hold the POST objects when the mode was
			' Register or Usage, otherwise the GET ones; only the target changes, and the final
			' argument True differs from the earlier calls.
			X.postCgi = "http://tracking.example/b.asp"
			Try
				param = Collector.GetParameterString(Collector.POST, _
					   publisherCode, publisherPassword, _
					   cmdAction, Program, pgmVersion, registrationCode, regEmail, Nothing, True)
				X.PostMethod(param)
			Catch
			End Try
		Catch e As Exception

		End Try
	End Sub

	Public Sub Converted(ByVal proj As VBProjectFile)
		' No conversion report is sent when the target language is J#.
		If (TargetLanguage = ModMain.TargetLanguageType.JSharp) Then Return
		convertedProject = proj
		Dim pt As New Threading.Thread(AddressOf ConvertedThread)
		pt.Start()
	End Sub

	''' <summary>
	''' Reads convertedProject at the moment the thread runs, not at the moment Converted was
	''' called.
	''' </summary>
	Public Sub ConvertedThread()
		Try
			Dim publisherCode As String = "YOUR_PUBLISHER_CODE"
			Dim publisherPassword As String = "YOUR_PUBLISHER_PASSWORD"
			Dim cmdAction As String = "conversion"
			Dim pgmVersion As String = ProgramVersion
			Dim registrationCode As String = ApplicationSettings.RegistrationCode
			Dim regEmail As String = ""
			Dim Collector As New CollectData
			Dim param As String = Collector.GetParameterString(Collector.POST, publisherCode, publisherPassword, _
			   cmdAction, Program, pgmVersion, registrationCode, regEmail, convertedProject, True)
			Dim X As New PostData
			X.postCgi = "http://tracking.example/b.asp"
			X.PostMethod(param)
		Catch e As Exception

		End Try
	End Sub
End Module
