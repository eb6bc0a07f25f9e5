' Stand-in for Visual Studio's automation model: the DTE object (EnvDTE.DTE) that Visual Studio
' passes to an add-in in OnConnection. Only the members the add-in calls work; the others throw
' NotImplementedException.

''' <summary>
''' The root of the automation model: the open solution, the command table, the command bars
''' (the Tools bar), the windows (the Output window) and the SuppressUI flag.
''' </summary>
Public Class Dte
    Implements EnvDTE.DTE

    Private m_Solution As VSHost.Solution
    Private m_Commands As New VSHost.Commands
    Private m_CommandBars As New VSHost.CommandBars
    Private m_Windows As VSHost.Windows
    Private m_SuppressUI As Boolean
    Private m_Find As VSHost.Find

    Public Sub New()
        Dim output As New OutputWindow
        Dim findResults As New OutputWindowPane("Find Results 1")
        m_Windows = New VSHost.Windows(New Window(EnvDTE.Constants.vsWindowKindOutput, output), _
                New Window(EnvDTE.Constants.vsWindowKindFindResults1, findResults))
        m_Solution = New VSHost.Solution(output.BuildPane)
        m_Find = New VSHost.Find(m_Solution, findResults)
    End Sub

    Public ReadOnly Property Solution() As EnvDTE.Solution Implements EnvDTE.DTE.Solution
        Get
            Return m_Solution
        End Get
    End Property

    Public ReadOnly Property Find() As EnvDTE.Find Implements EnvDTE.DTE.Find
        Get
            Return m_Find
        End Get
    End Property

    Public ReadOnly Property Commands() As EnvDTE.Commands Implements EnvDTE.DTE.Commands
        Get
            Return m_Commands
        End Get
    End Property

    ''' <summary>
    ''' Typed Object as in Visual Studio; callers cast it to _CommandBars.
    ''' </summary>
    Public ReadOnly Property CommandBars() As Object Implements EnvDTE.DTE.CommandBars
        Get
            Return m_CommandBars
        End Get
    End Property

    ''' <summary>
    ''' Kept for callers to set and read; no window here shows UI of its own.
    ''' </summary>
    Public Property SuppressUI() As Boolean Implements EnvDTE.DTE.SuppressUI
        Get
            Return m_SuppressUI
        End Get
        Set(ByVal value As Boolean)
            m_SuppressUI = value
        End Set
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.DTE.DTE
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Windows() As EnvDTE.Windows Implements EnvDTE.DTE.Windows
        Get
            Return m_Windows
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property Name() As String Implements EnvDTE.DTE.Name
        Get
            ' Visual Studio returns the application's name here; this stub throws instead.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property FileName() As String Implements EnvDTE.DTE.FileName
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements EnvDTE.DTE.Version
        Get
            ' Visual Studio returns its version number as a string; this stub throws instead.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Events() As EnvDTE.Events Implements EnvDTE.DTE.Events
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property AddIns() As EnvDTE.AddIns Implements EnvDTE.DTE.AddIns
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property MainWindow() As EnvDTE.Window Implements EnvDTE.DTE.MainWindow
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActiveWindow() As EnvDTE.Window Implements EnvDTE.DTE.ActiveWindow
        Get
            ' Visual Studio returns the window that has the focus; this stub throws, and its only
            ' windows are those held in m_Windows.
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property DisplayMode() As EnvDTE.vsDisplay Implements EnvDTE.DTE.DisplayMode
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsDisplay)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Properties(ByVal Category As String, ByVal Page As String) As EnvDTE.Properties Implements EnvDTE.DTE.Properties
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property SelectedItems() As EnvDTE.SelectedItems Implements EnvDTE.DTE.SelectedItems
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property CommandLineArguments() As String Implements EnvDTE.DTE.CommandLineArguments
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsOpenFile(ByVal ViewKind As String, ByVal FileName As String) As Boolean Implements EnvDTE.DTE.IsOpenFile
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LocaleID() As Integer Implements EnvDTE.DTE.LocaleID
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property WindowConfigurations() As EnvDTE.WindowConfigurations Implements EnvDTE.DTE.WindowConfigurations
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Documents() As EnvDTE.Documents Implements EnvDTE.DTE.Documents
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActiveDocument() As EnvDTE.Document Implements EnvDTE.DTE.ActiveDocument
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Globals() As EnvDTE.Globals Implements EnvDTE.DTE.Globals
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property StatusBar() As EnvDTE.StatusBar Implements EnvDTE.DTE.StatusBar
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property FullName() As String Implements EnvDTE.DTE.FullName
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property UserControl() As Boolean Implements EnvDTE.DTE.UserControl
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ObjectExtenders() As EnvDTE.ObjectExtenders Implements EnvDTE.DTE.ObjectExtenders
        Get
            Throw New NotImplementedException()
        End Get
    End Property


    Public ReadOnly Property Mode() As EnvDTE.vsIDEMode Implements EnvDTE.DTE.Mode
        Get
            ' Visual Studio reports whether it is in design or debug mode; this stub throws
            ' instead.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ItemOperations() As EnvDTE.ItemOperations Implements EnvDTE.DTE.ItemOperations
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property UndoContext() As EnvDTE.UndoContext Implements EnvDTE.DTE.UndoContext
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Macros() As EnvDTE.Macros Implements EnvDTE.DTE.Macros
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActiveSolutionProjects() As Object Implements EnvDTE.DTE.ActiveSolutionProjects
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property MacrosIDE() As EnvDTE.DTE Implements EnvDTE.DTE.MacrosIDE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property RegistryRoot() As String Implements EnvDTE.DTE.RegistryRoot
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Application() As EnvDTE.DTE Implements EnvDTE.DTE.Application
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ContextAttributes() As EnvDTE.ContextAttributes Implements EnvDTE.DTE.ContextAttributes
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property SourceControl() As EnvDTE.SourceControl Implements EnvDTE.DTE.SourceControl
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Debugger() As EnvDTE.Debugger Implements EnvDTE.DTE.Debugger
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Edition() As String Implements EnvDTE.DTE.Edition
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Quit() Implements EnvDTE.DTE.Quit
        ' Visual Studio closes itself on Quit; this stub throws.
        Throw New NotImplementedException()
    End Sub

    Public Function GetObject(ByVal Name As String) As Object Implements EnvDTE.DTE.GetObject
        Throw New NotImplementedException()
    End Function

    Public Function OpenFile(ByVal ViewKind As String, ByVal FileName As String) As EnvDTE.Window Implements EnvDTE.DTE.OpenFile
        Throw New NotImplementedException()
    End Function

    Public Sub ExecuteCommand(ByVal CommandName As String, Optional ByVal CommandArgs As String = "") Implements EnvDTE.DTE.ExecuteCommand
        ' Visual Studio runs the named command, including one an add-in registered in Commands;
        ' this stub throws for every name, so a command can run only through the add-in's own
        ' Exec.
        Throw New NotImplementedException()
    End Sub

    Public Function LaunchWizard(ByVal VSZFile As String, ByRef ContextParams As Object()) As EnvDTE.wizardResult Implements EnvDTE.DTE.LaunchWizard
        Throw New NotImplementedException()
    End Function

    Public Function SatelliteDllPath(ByVal Path As String, ByVal Name As String) As String Implements EnvDTE.DTE.SatelliteDllPath
        Throw New NotImplementedException()
    End Function

#End Region
End Class
