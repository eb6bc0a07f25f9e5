' Hooks the converter into the Visual Studio automation model as an add-in. On connection it keeps
' the DTE object in a shared field, registers a named command and places that command on the Tools
' command bar. When the command runs, Exec checks for a trial version, shows the nag form if
' needed, and then opens the project picker form modally. QueryStatus reports the command as
' enabled and supported. The other lifecycle events do nothing.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports EnvDTE

''' <summary>
''' The add-in ProgId prefixes the registered command name, which is why Exec and QueryStatus
''' compare against "vbtojs2003.Connect.vbtojs2003".
''' </summary>
<GuidAttribute("6D1B8965-D4B6-4B9D-BA08-E15C547DD568"), ProgIdAttribute("vbtojs2003.Connect")> _
Public Class Connect
	Implements Extensibility.IDTExtensibility2
	Implements EnvDTE.IDTCommandTarget

	''' <summary>
	''' Shared and public, so there is one value per process, and it stays Nothing until
	''' OnConnection assigns it. AddToMenu depends on that assignment.
	''' </summary>
	Public Shared applicationObject As DTE
	Private addInInstance As EnvDTE.AddIn

	Public Sub OnBeginShutdown(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

	End Sub

	Public Sub OnAddInsUpdate(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

	End Sub

	Public Sub OnStartupComplete(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

	End Sub

	Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnDisconnection

	End Sub

	Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnConnection
		applicationObject = CType(application, DTE)
		addInInstance = CType(addInInst, EnvDTE.AddIn)
		' Every connect mode except command-line adds the menu command.
		Select Case connectMode
			Case Extensibility.ext_ConnectMode.ext_cm_AfterStartup
				AddToMenu(addInInst)

			Case Extensibility.ext_ConnectMode.ext_cm_CommandLine
		   ' Not supported 
			Case Extensibility.ext_ConnectMode.ext_cm_External
				AddToMenu(addInInst)

			Case Extensibility.ext_ConnectMode.ext_cm_Solution
				AddToMenu(addInInst)

			Case Extensibility.ext_ConnectMode.ext_cm_Startup
				AddToMenu(addInInst)

			Case Extensibility.ext_ConnectMode.ext_cm_UISetup
				AddToMenu(addInInst)

		End Select
	End Sub

	Private Sub AddToMenu(ByVal addInInst As Object)
		Dim MyAddIn As EnvDTE.AddIn
		Dim MyCommand As EnvDTE.Command

		MyAddIn = CType(addInInst, EnvDTE.AddIn)
		' Any exception from registering the command or adding its control is swallowed, including
		' one for a command that already exists. If registration throws, AddControl is skipped
		' too.
		Try
			MyCommand = applicationObject.Commands.AddNamedCommand(MyAddIn, "vbtojs2003", "LorneRex VB.Net to J# Converter", "LorneRex VB.Net to J# Converter", True, 0, Nothing, 16)
			' The control is inserted at position 1 of the Tools command bar.
			MyCommand.AddControl(CType(applicationObject.CommandBars, Microsoft.VisualStudio.CommandBars._CommandBars).Item("Tools"), 1)
		Catch ex As System.Exception
		End Try
	End Sub

	Public Sub Exec(ByVal cmdName As String, ByVal executeOption As EnvDTE.vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements EnvDTE.IDTCommandTarget.Exec
		handled = False
		' Only the default execute option of this add-in's own command is handled. Every other
		' call leaves handled False, so the IDE can route it elsewhere.
		If (executeOption = EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault) Then
			If (cmdName = "vbtojs2003.Connect.vbtojs2003") Then
				handled = True
				' The trial check has to run before IsTrialVersion is read.
				ModMain.DetermineIfTrialVersion()

				If ModMain.IsTrialVersion Then
					Dim NagScreen As New frmNagScreen
					NagScreen.ShowDialog()
				End If

				Dim Form As New frmPickProjects
				Form.ShowDialog()
			End If
		End If
	End Sub

	Public Sub QueryStatus(ByVal cmdName As String, ByVal neededText As EnvDTE.vsCommandStatusTextWanted, ByRef statusOption As EnvDTE.vsCommandStatus, ByRef commandText As Object) Implements EnvDTE.IDTCommandTarget.QueryStatus
		If (neededText = EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone) Then
			If (cmdName = "vbtojs2003.Connect.vbtojs2003") Then
				' Enabled and Supported are flag values, so adding them sets both bits.
				statusOption = CType(EnvDTE.vsCommandStatus.vsCommandStatusEnabled + EnvDTE.vsCommandStatus.vsCommandStatusSupported, EnvDTE.vsCommandStatus)
			Else
				statusOption = EnvDTE.vsCommandStatus.vsCommandStatusUnsupported
			End If
		End If
	End Sub


End Class
