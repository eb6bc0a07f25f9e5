' Stand-in for Visual Studio itself: the start that loads a solution into the automation model
' stand-in (Dte), connects the add-in as Visual Studio does once it has started, and runs the
' add-in's command from the Tools menu.

Imports System.Runtime.InteropServices

''' <summary>
''' VSHost some.sln: opens the solution, connects vbtojs2003.Connect (OnConnection with
''' ext_cm_AfterStartup, then OnStartupComplete), takes the command the add-in put first on the
''' Tools menu, asks its status and runs it when it is enabled, then saves the open solution.
''' Returns 1 when there is nothing to run.
''' </summary>
Module Host

    <STAThread()> _
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("Usage: VSHost some.sln")
            Return 1
        End If
        Dim ide As New Dte
        Try
            ide.Solution.Open(args(0))
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try

        ' Visual Studio knows an add-in by the ProgID it is registered under.
        Dim progId As String = CType(Attribute.GetCustomAttribute(GetType(vbtojs2003.Connect), GetType(ProgIdAttribute)), ProgIdAttribute).Value
        Dim addIn As New AddIn(progId)
        Dim connect As New vbtojs2003.Connect
        Dim custom As Array = New Object() {}
        connect.OnConnection(ide, Extensibility.ext_ConnectMode.ext_cm_AfterStartup, addIn, custom)
        connect.OnStartupComplete(custom)

        Dim tools As Microsoft.VisualStudio.CommandBars.CommandBar = CType(ide.CommandBars, Microsoft.VisualStudio.CommandBars._CommandBars).Item("Tools")
        Dim controls As CommandBarControls = CType(tools.Controls, CommandBarControls)
        If controls.Buttons.Count = 0 Then
            Console.Error.WriteLine("The add-in put no command on the Tools menu.")
            Return 1
        End If
        Dim button As CommandBarButton = CType(controls.Buttons(0), CommandBarButton)
        Console.WriteLine("Tools menu: " & button.Caption)

        Dim commandName As String = button.Command.Name
        Dim status As EnvDTE.vsCommandStatus
        Dim commandText As Object = Nothing
        connect.QueryStatus(commandName, EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, commandText)
        If (status And EnvDTE.vsCommandStatus.vsCommandStatusEnabled) = 0 Then
            Console.Error.WriteLine(commandName & " is not enabled.")
            Return 1
        End If
        Console.WriteLine(commandName & " is enabled.")

        Dim varIn As Object = Nothing
        Dim varOut As Object = Nothing
        Dim handled As Boolean
        connect.Exec(commandName, EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault, varIn, varOut, handled)
        ' As when the user closes Visual Studio and keeps the changes: the converted projects the
        ' command added stay in the .sln.
        ide.Solution.Close(True)
        Return 0
    End Function

End Module
