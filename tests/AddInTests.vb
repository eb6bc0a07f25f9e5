' The tests share the add-in's Connect.applicationObject and its settings, and Mono's drawing
' library crashes when two threads draw windows at once, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in's start, as Visual Studio (here its stand-in in stubs/VSHost) loads and calls it.
''' </summary>
Public Class AddInTests

    Private Const CommandName As String = "vbtojs2003.Connect.vbtojs2003"

    Private Shared Function ConnectedAddIn(ByVal ide As VSHost.Dte) As Connect
        Dim addIn As New Connect
        addIn.OnConnection(ide, Extensibility.ext_ConnectMode.ext_cm_AfterStartup, New VSHost.AddIn("vbtojs2003.Connect"), New Object() {})
        Return addIn
    End Function

    <Fact>
    Public Sub OnConnectionPutsCommandOnToolsMenu()
        Dim ide As New VSHost.Dte
        ConnectedAddIn(ide)
        Dim tools As Microsoft.VisualStudio.CommandBars.CommandBar = CType(ide.CommandBars, Microsoft.VisualStudio.CommandBars._CommandBars).Item("Tools")
        Dim controls As VSHost.CommandBarControls = CType(tools.Controls, VSHost.CommandBarControls)
        Assert.Equal(1, controls.Buttons.Count)
        Assert.Equal(CommandName, CType(controls.Buttons(0), VSHost.CommandBarButton).Command.Name)
    End Sub

    <Fact>
    Public Sub QueryStatusEnablesOnlyItsOwnCommand()
        Dim addIn As Connect = ConnectedAddIn(New VSHost.Dte)
        Dim status As EnvDTE.vsCommandStatus
        addIn.QueryStatus(CommandName, EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(EnvDTE.vsCommandStatus.vsCommandStatusEnabled Or EnvDTE.vsCommandStatus.vsCommandStatusSupported, status)
        addIn.QueryStatus("Other.Command", EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(EnvDTE.vsCommandStatus.vsCommandStatusUnsupported, status)
    End Sub

    <Fact>
    Public Sub ExecLeavesOtherCommandsUnhandled()
        Dim addIn As Connect = ConnectedAddIn(New VSHost.Dte)
        Dim handled As Boolean = True
        addIn.Exec("Other.Command", EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        Assert.False(handled)
    End Sub

End Class
