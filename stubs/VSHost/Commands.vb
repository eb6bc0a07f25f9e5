' Stand-in for Visual Studio's automation model: the command table (EnvDTE.Commands,
' EnvDTE.Command), an add-in's own object (EnvDTE.AddIn) and the command bars
' (Microsoft.VisualStudio.CommandBars._CommandBars, CommandBar, CommandBarControls) on which
' commands are placed. Only the members the add-in calls work; the others throw
' NotImplementedException.

Imports System.Reflection
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

''' <summary>
''' The commands added by add-ins, by full name.
''' </summary>
Public Class Commands
    Implements EnvDTE.Commands

    Private m_Commands As New Hashtable

    ''' <summary>
    ''' Creates the command named after the add-in's ProgID and Name, as
    ''' "vbtojs2003.Connect.vbtojs2003". As in Visual Studio, a name already taken throws.
    ''' </summary>
    Public Function AddNamedCommand(ByVal AddInInstance As EnvDTE.AddIn, ByVal Name As String, ByVal ButtonText As String, ByVal Tooltip As String, ByVal MSOButton As Boolean, ByVal Bitmap As Integer, ByRef ContextUIGUIDs As Object(), Optional ByVal vsCommandDisabledFlagsValue As Integer = 16) As EnvDTE.Command Implements EnvDTE.Commands.AddNamedCommand
        ' Only Name and ButtonText are used here. Tooltip, MSOButton, Bitmap, ContextUIGUIDs and
        ' vsCommandDisabledFlagsValue are ignored, whereas Visual Studio uses them for the
        ' command's tooltip, icon, the contexts it is available in, and its disabled state.
        Dim fullName As String = AddInInstance.ProgID & "." & Name
        If m_Commands.ContainsKey(fullName) Then Throw New ArgumentException("The command " & fullName & " already exists.")
        Dim added As New Command(fullName, ButtonText)
        m_Commands.Add(fullName, added)
        Return added
    End Function

#Region " Not called by the add-in "

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE.Commands.GetEnumerator
        Throw New NotImplementedException()
    End Function

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Commands.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.DTE Implements EnvDTE.Commands.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements EnvDTE.Commands.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Add(ByVal Guid As String, ByVal ID As Integer, ByRef Control As Object) Implements EnvDTE.Commands.Add
        Throw New NotImplementedException()
    End Sub

    Public Sub Raise(ByVal Guid As String, ByVal ID As Integer, ByRef CustomIn As Object, ByRef CustomOut As Object) Implements EnvDTE.Commands.Raise
        Throw New NotImplementedException()
    End Sub

    Public Sub CommandInfo(ByVal CommandBarControl As Object, ByRef Guid As String, ByRef ID As Integer) Implements EnvDTE.Commands.CommandInfo
        Throw New NotImplementedException()
    End Sub

    Public Function Item(ByVal index As Object, Optional ByVal ID As Integer = -1) As EnvDTE.Command Implements EnvDTE.Commands.Item
        Throw New NotImplementedException()
    End Function

    Public Function AddCommandBar(ByVal Name As String, ByVal [Type] As EnvDTE.vsCommandBarType, Optional ByVal CommandBarParent As Object = Nothing, Optional ByVal Position As Integer = 1) As Object Implements EnvDTE.Commands.AddCommandBar
        Throw New NotImplementedException()
    End Function

    Public Sub RemoveCommandBar(ByVal CommandBar As Object) Implements EnvDTE.Commands.RemoveCommandBar
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' A named command with the text its buttons show.
''' </summary>
Public Class Command
    Implements EnvDTE.Command

    Private m_Name As String
    Private m_ButtonText As String

    Public Sub New(ByVal name As String, ByVal buttonText As String)
        m_Name = name
        m_ButtonText = buttonText
    End Sub

    Public ReadOnly Property Name() As String Implements EnvDTE.Command.Name
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' Puts a button for this command on the command bar Owner, at the 1-based Position.
    ''' </summary>
    Public Function AddControl(ByVal Owner As Object, Optional ByVal Position As Integer = 1) As Object Implements EnvDTE.Command.AddControl
        Dim bar As Microsoft.VisualStudio.CommandBars.CommandBar = CType(Owner, Microsoft.VisualStudio.CommandBars.CommandBar)
        Dim button As New CommandBarButton(m_ButtonText, Me)
        CType(bar.Controls, CommandBarControls).Insert(Position, button)
        ' The object returned is this stub's CommandBarButton, which implements no CommandBars
        ' interface, whereas Visual Studio's AddControl returns a CommandBarControl.
        Return button
    End Function

#Region " Not called by the add-in "

    Public ReadOnly Property Collection() As EnvDTE.Commands Implements EnvDTE.Command.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Command.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Guid() As String Implements EnvDTE.Command.Guid
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ID() As Integer Implements EnvDTE.Command.ID
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsAvailable() As Boolean Implements EnvDTE.Command.IsAvailable
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Bindings() As Object Implements EnvDTE.Command.Bindings
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Object)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property LocalizedName() As String Implements EnvDTE.Command.LocalizedName
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Delete() Implements EnvDTE.Command.Delete
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' The add-in as Visual Studio knows it, by the ProgID it is registered under.
''' </summary>
Public Class AddIn
    Implements EnvDTE.AddIn

    Private m_ProgID As String

    Public Sub New(ByVal progID As String)
        m_ProgID = progID
    End Sub

    Public ReadOnly Property ProgID() As String Implements EnvDTE.AddIn.ProgID
        Get
            Return m_ProgID
        End Get
    End Property

#Region " Not called by the add-in "

    Public Property Description() As String Implements EnvDTE.AddIn.Description
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Collection() As EnvDTE.AddIns Implements EnvDTE.AddIn.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Guid() As String Implements EnvDTE.AddIn.Guid
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Connected() As Boolean Implements EnvDTE.AddIn.Connected
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property [Object]() As Object Implements EnvDTE.AddIn.Object
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Object)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.AddIn.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements EnvDTE.AddIn.Name
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property SatelliteDllPath() As String Implements EnvDTE.AddIn.SatelliteDllPath
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Remove() Implements EnvDTE.AddIn.Remove
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' The command bars of the host; here only the Tools menu.
''' </summary>
Public Class CommandBars
    Implements Microsoft.VisualStudio.CommandBars._CommandBars

    Private m_Bars As New ArrayList

    Public Sub New()
        m_Bars.Add(New CommandBar("Tools"))
    End Sub

    ''' <summary>
    ''' The command bar of the given name, case ignored.
    ''' </summary>
    Public ReadOnly Property Item(ByVal Index As Object) As Microsoft.VisualStudio.CommandBars.CommandBar Implements Microsoft.VisualStudio.CommandBars._CommandBars.Item
        Get
            For Each bar As CommandBar In m_Bars
                ' Index is always read as a name through CStr. A number such as 1 therefore looks
                ' for a bar named "1" and throws, whereas Visual Studio's Item also accepts a
                ' 1-based position.
                If String.Compare(bar.Name, CStr(Index), True) = 0 Then Return bar.StandIn
            Next
            Throw New ArgumentException("There is no command bar named " & CStr(Index) & ".")
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property Application() As Object Implements Microsoft.VisualStudio.CommandBars._IVsMsoDispObj.Application, Microsoft.VisualStudio.CommandBars._CommandBars.Application
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Creator() As Integer Implements Microsoft.VisualStudio.CommandBars._IVsMsoDispObj.Creator, Microsoft.VisualStudio.CommandBars._CommandBars.Creator
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, Microsoft.VisualStudio.CommandBars._CommandBars.GetEnumerator
        Throw New NotImplementedException()
    End Function

    Public ReadOnly Property ActionControl() As Microsoft.VisualStudio.CommandBars.CommandBarControl Implements Microsoft.VisualStudio.CommandBars._CommandBars.ActionControl
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActiveMenuBar() As Microsoft.VisualStudio.CommandBars.CommandBar Implements Microsoft.VisualStudio.CommandBars._CommandBars.ActiveMenuBar
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements Microsoft.VisualStudio.CommandBars._CommandBars.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property DisplayTooltips() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.DisplayTooltips
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property DisplayKeysInTooltips() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.DisplayKeysInTooltips
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property LargeButtons() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.LargeButtons
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property MenuAnimationStyle() As Microsoft.VisualStudio.CommandBars.MsoMenuAnimation Implements Microsoft.VisualStudio.CommandBars._CommandBars.MenuAnimationStyle
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Microsoft.VisualStudio.CommandBars.MsoMenuAnimation)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Parent() As Object Implements Microsoft.VisualStudio.CommandBars._CommandBars.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property AdaptiveMenus() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.AdaptiveMenus
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property DisplayFonts() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.DisplayFonts
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property DisableCustomize() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.DisableCustomize
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property DisableAskAQuestionDropdown() As Boolean Implements Microsoft.VisualStudio.CommandBars._CommandBars.DisableAskAQuestionDropdown
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As Microsoft.VisualStudio.CommandBars.CommandBar Implements Microsoft.VisualStudio.CommandBars._CommandBars.Add
        Throw New NotImplementedException()
    End Function

    Public Function FindControl(Optional ByVal [Type] As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Microsoft.VisualStudio.CommandBars.CommandBarControl Implements Microsoft.VisualStudio.CommandBars._CommandBars.FindControl
        Throw New NotImplementedException()
    End Function

    Public Sub ReleaseFocus() Implements Microsoft.VisualStudio.CommandBars._CommandBars.ReleaseFocus
        Throw New NotImplementedException()
    End Sub

    Public Function get_IdsString(ByVal ids As Integer, ByRef pbstrName As String) As Integer Implements Microsoft.VisualStudio.CommandBars._CommandBars.get_IdsString
        Throw New NotImplementedException()
    End Function

    Public Function get_TmcGetName(ByVal tmc As Integer, ByRef pbstrName As String) As Integer Implements Microsoft.VisualStudio.CommandBars._CommandBars.get_TmcGetName
        Throw New NotImplementedException()
    End Function

    Public Function FindControls(Optional ByVal [Type] As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Microsoft.VisualStudio.CommandBars.CommandBarControls Implements Microsoft.VisualStudio.CommandBars._CommandBars.FindControls
        Throw New NotImplementedException()
    End Function

    Public Function AddEx(Optional ByVal TbidOrName As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing, Optional ByVal TbtrProtection As Object = Nothing) As Microsoft.VisualStudio.CommandBars.CommandBar Implements Microsoft.VisualStudio.CommandBars._CommandBars.AddEx
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' A command bar. A Visual Basic class cannot implement the CommandBar interface (its
''' IAccessible part has properties with ByRef parameters), so callers are given StandIn, which
''' shows this object's members under that interface.
''' </summary>
Public Class CommandBar
    Private m_Name As String
    Private m_Controls As New CommandBarControls
    Private m_StandIn As Microsoft.VisualStudio.CommandBars.CommandBar

    Public Sub New(ByVal name As String)
        m_Name = name
        m_StandIn = CType(New InterfaceStandIn(GetType(Microsoft.VisualStudio.CommandBars.CommandBar), Me).GetTransparentProxy(), Microsoft.VisualStudio.CommandBars.CommandBar)
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property Controls() As Microsoft.VisualStudio.CommandBars.CommandBarControls
        Get
            Return m_Controls
        End Get
    End Property

    Friend ReadOnly Property StandIn() As Microsoft.VisualStudio.CommandBars.CommandBar
        Get
            Return m_StandIn
        End Get
    End Property
End Class

''' <summary>
''' Shows an object under an interface that Visual Basic cannot implement: each call on the
''' interface runs the object's public member of the same name and parameter types, and a member
''' the object lacks throws NotImplementedException.
''' </summary>
Public Class InterfaceStandIn
    Inherits RealProxy

    Private m_Target As Object

    Public Sub New(ByVal interfaceType As Type, ByVal target As Object)
        MyBase.New(interfaceType)
        m_Target = target
    End Sub

    Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
        Dim callMsg As IMethodCallMessage = CType(msg, IMethodCallMessage)
        Dim method As MethodInfo = m_Target.GetType().GetMethod(callMsg.MethodName, CType(callMsg.MethodSignature, Type()))
        If method Is Nothing Then Return New ReturnMessage(New NotImplementedException(), callMsg)
        Try
            Return New ReturnMessage(method.Invoke(m_Target, callMsg.Args), Nothing, 0, callMsg.LogicalCallContext, callMsg)
        Catch ex As TargetInvocationException
            Return New ReturnMessage(ex.InnerException, callMsg)
        End Try
    End Function
End Class

''' <summary>
''' The controls of a command bar: the buttons that commands put there, in menu order.
''' </summary>
Public Class CommandBarControls
    Implements Microsoft.VisualStudio.CommandBars.CommandBarControls

    Private m_Buttons As New ArrayList

    ''' <summary>
    ''' Puts the button at the 1-based position; a position past the end adds it last.
    ''' </summary>
    Friend Sub Insert(ByVal position As Integer, ByVal button As CommandBarButton)
        m_Buttons.Insert(Math.Min(Math.Max(position, 1), m_Buttons.Count + 1) - 1, button)
    End Sub

    Public ReadOnly Property Buttons() As ArrayList
        Get
            Return m_Buttons
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property Application() As Object Implements Microsoft.VisualStudio.CommandBars._IVsMsoDispObj.Application, Microsoft.VisualStudio.CommandBars.CommandBarControls.Application
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Creator() As Integer Implements Microsoft.VisualStudio.CommandBars._IVsMsoDispObj.Creator, Microsoft.VisualStudio.CommandBars.CommandBarControls.Creator
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, Microsoft.VisualStudio.CommandBars.CommandBarControls.GetEnumerator
        Throw New NotImplementedException()
    End Function

    Public ReadOnly Property Count() As Integer Implements Microsoft.VisualStudio.CommandBars.CommandBarControls.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Item(ByVal Index As Object) As Microsoft.VisualStudio.CommandBars.CommandBarControl Implements Microsoft.VisualStudio.CommandBars.CommandBarControls.Item
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As Microsoft.VisualStudio.CommandBars.CommandBar Implements Microsoft.VisualStudio.CommandBars.CommandBarControls.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function Add(Optional ByVal [Type] As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As Microsoft.VisualStudio.CommandBars.CommandBarControl Implements Microsoft.VisualStudio.CommandBars.CommandBarControls.Add
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' A button on a command bar that runs its command.
''' </summary>
Public Class CommandBarButton
    Private m_Caption As String
    Private m_Command As VSHost.Command

    Public Sub New(ByVal caption As String, ByVal command As VSHost.Command)
        m_Caption = caption
        m_Command = command
    End Sub

    Public ReadOnly Property Caption() As String
        Get
            Return m_Caption
        End Get
    End Property

    Public ReadOnly Property Command() As VSHost.Command
        Get
            Return m_Command
        End Get
    End Property
End Class
