' Stand-in for Visual Studio's automation model: the open solution (EnvDTE.Solution), its
' projects (EnvDTE.Projects) and its build (EnvDTE.SolutionBuild), over real .sln files in the
' Visual Studio .NET 2003 format. Only the members the add-in calls work; the others throw
' NotImplementedException.

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The projects of the open .sln. Project paths are kept as full paths with this machine's
''' separator; in a .sln they are relative to its folder and use backslashes.
''' </summary>
Public Class Solution
    Implements EnvDTE.Solution

    Private Const SolutionHeader As String = "Microsoft Visual Studio Solution File, Format Version 8.00"
    Private Const VBProjectTypeGuid As String = "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"
    Private Const JSharpProjectTypeGuid As String = "{E6FDF86B-F3D1-11D4-8576-0002A516ECE8}"

    Private m_FileName As String = ""
    Private m_Saved As Boolean = True
    Private m_Projects As New VSHost.Projects
    Private m_SolutionBuild As VSHost.SolutionBuild

    Public Sub New(ByVal buildPane As OutputWindowPane)
        m_SolutionBuild = New VSHost.SolutionBuild(Me, buildPane)
    End Sub

    Public ReadOnly Property Projects() As EnvDTE.Projects Implements EnvDTE._Solution.Projects
        Get
            Return m_Projects
        End Get
    End Property

    Public ReadOnly Property SolutionBuild() As EnvDTE.SolutionBuild Implements EnvDTE._Solution.SolutionBuild
        Get
            Return m_SolutionBuild
        End Get
    End Property

    ''' <summary>
    ''' Closes the open solution, then loads each project listed in FileName by a line
    ''' Project("{type}") = "Name", "relative\path", "{guid}".
    ''' </summary>
    Public Sub Open(ByVal FileName As String) Implements EnvDTE._Solution.Open
        Dim fullName As String = FullPath(FileName)
        Dim text As String = File.ReadAllText(fullName)
        Close(False)
        m_FileName = fullName
        Dim folder As String = Path.GetDirectoryName(fullName)
        ' Only the Project lines are read in this stub, and the Global section is ignored; Visual
        ' Studio also loads the solution's configurations from that section.
        For Each m As Match In Regex.Matches(text, "^Project\(""(?<type>[^""]*)""\)\s*=\s*""(?<name>[^""]*)""\s*,\s*""(?<path>[^""]*)""\s*,\s*""(?<guid>[^""]*)""", RegexOptions.Multiline)
            m_Projects.Add(New Project(Me, m.Groups("name").Value, FullPath(Path.Combine(folder, m.Groups("path").Value)), m.Groups("type").Value, m.Groups("guid").Value))
        Next
    End Sub

    ''' <summary>
    ''' Adds the project file to the open solution, or to a new one when Exclusive is True. As in
    ''' Visual Studio, a missing file or a project already in the solution throws. The project is
    ''' named after its file and keeps the ProjectGuid written in it unless another project of the
    ''' solution has that GUID.
    ''' </summary>
    Public Function AddFromFile(ByVal FileName As String, Optional ByVal Exclusive As Boolean = False) As EnvDTE.Project Implements EnvDTE._Solution.AddFromFile
        Dim fullName As String = FullPath(FileName)
        If Not File.Exists(fullName) Then Throw New FileNotFoundException("The project file " & FileName & " does not exist.", FileName)
        If Exclusive Then Close(False)

        Dim projectGuid As String = Regex.Match(File.ReadAllText(fullName), "ProjectGuid\s*=\s*""(\{[^}]*\})""").Groups(1).Value
        For Each p As Project In m_Projects
            If p.FullName = fullName Then Throw New ArgumentException("The project " & fullName & " is already in the solution.")
            If String.Compare(p.ProjectGuid, projectGuid, True) = 0 Then projectGuid = ""
        Next
        If projectGuid = "" Then projectGuid = "{" & Guid.NewGuid().ToString().ToUpper() & "}"

        Dim typeGuid As String
        ' Only .vbproj and .vjsproj files can be added in this stub, and any other kind throws
        ' NotSupportedException; Visual Studio adds a project of any installed kind, such as a
        ' .csproj.
        Select Case Path.GetExtension(fullName).ToLower()
            Case ".vbproj" : typeGuid = VBProjectTypeGuid
            Case ".vjsproj" : typeGuid = JSharpProjectTypeGuid
            Case Else : Throw New NotSupportedException("Projects of the kind " & fullName & " cannot be added here.")
        End Select

        Dim added As New Project(Me, Path.GetFileNameWithoutExtension(fullName), fullName, typeGuid, projectGuid)
        m_Projects.Add(added)
        m_Saved = False
        Return added
    End Function

    ''' <summary>
    ''' Writes the solution's projects to FileName, which becomes the solution's file.
    ''' </summary>
    Public Sub SaveAs(ByVal FileName As String) Implements EnvDTE._Solution.SaveAs
        m_FileName = FullPath(FileName)
        Dim sb As New StringBuilder
        sb.Append(SolutionHeader & vbCrLf)
        For Each p As Project In m_Projects
            sb.Append("Project(""" & p.TypeGuid & """) = """ & p.Name & """, """ & p.UniqueName & """, """ & p.ProjectGuid & """" & vbCrLf)
            sb.Append("EndProject" & vbCrLf)
        Next
        ' This stub writes the Global section empty, whereas Visual Studio fills it with the
        ' solution's configurations and the configurations of its projects.
        sb.Append("Global" & vbCrLf & "EndGlobal" & vbCrLf)
        File.WriteAllText(m_FileName, sb.ToString())
        m_Saved = True
    End Sub

    ''' <summary>
    ''' With SaveFirst, a solution changed since it was opened or saved is saved to its file first.
    ''' </summary>
    Public Sub Close(Optional ByVal SaveFirst As Boolean = False) Implements EnvDTE._Solution.Close
        If SaveFirst AndAlso Not m_Saved AndAlso m_FileName <> "" Then SaveAs(m_FileName)
        m_Projects.Clear()
        m_FileName = ""
        m_Saved = True
    End Sub

    ''' <summary>
    ''' The path of a project as a .sln lists it: relative to the solution's folder, with
    ''' backslashes. While the solution has no file it is the full path.
    ''' </summary>
    Friend Function RelativePath(ByVal fullName As String) As String
        If m_FileName = "" Then Return fullName
        Dim folder() As String = Path.GetDirectoryName(m_FileName).Split(Path.DirectorySeparatorChar)
        Dim target() As String = fullName.Split(Path.DirectorySeparatorChar)
        Dim common As Integer = 0
        Do While common < folder.Length AndAlso common < target.Length - 1 AndAlso folder(common) = target(common)
            common += 1
        Loop
        Dim parts As New ArrayList
        For i As Integer = common To folder.Length - 1
            parts.Add("..")
        Next
        For i As Integer = common To target.Length - 1
            parts.Add(target(i))
        Next
        Return String.Join("\", CType(parts.ToArray(GetType(String)), String()))
    End Function

    ''' <summary>
    ''' The full path of a file named with either separator.
    ''' </summary>
    Public ReadOnly Property FullName() As String Implements EnvDTE._Solution.FullName
        Get
            Return m_FileName
        End Get
    End Property

    Friend Shared Function FullPath(ByVal fileName As String) As String
        Return Path.GetFullPath(fileName.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

#Region " Not called by the add-in "

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE._Solution.GetEnumerator
        Throw New NotImplementedException()
    End Function

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE._Solution.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.DTE Implements EnvDTE._Solution.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements EnvDTE._Solution.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property FileName() As String Implements EnvDTE._Solution.FileName
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Properties() As EnvDTE.Properties Implements EnvDTE._Solution.Properties
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property IsDirty() As Boolean Implements EnvDTE._Solution.IsDirty
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property TemplatePath(ByVal ProjectType As String) As String Implements EnvDTE._Solution.TemplatePath
        Get
            Throw New NotImplementedException()
        End Get
    End Property


    Public Property Saved() As Boolean Implements EnvDTE._Solution.Saved
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Globals() As EnvDTE.Globals Implements EnvDTE._Solution.Globals
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property AddIns() As EnvDTE.AddIns Implements EnvDTE._Solution.AddIns
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Extender(ByVal ExtenderName As String) As Object Implements EnvDTE._Solution.Extender
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderNames() As Object Implements EnvDTE._Solution.ExtenderNames
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderCATID() As String Implements EnvDTE._Solution.ExtenderCATID
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsOpen() As Boolean Implements EnvDTE._Solution.IsOpen
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function Item(ByVal index As Object) As EnvDTE.Project Implements EnvDTE._Solution.Item
        Throw New NotImplementedException()
    End Function

    Public Function AddFromTemplate(ByVal FileName As String, ByVal Destination As String, ByVal ProjectName As String, Optional ByVal Exclusive As Boolean = False) As EnvDTE.Project Implements EnvDTE._Solution.AddFromTemplate
        Throw New NotImplementedException()
    End Function

    Public Sub Remove(ByVal proj As EnvDTE.Project) Implements EnvDTE._Solution.Remove
        Throw New NotImplementedException()
    End Sub

    Public Sub Create(ByVal Destination As String, ByVal Name As String) Implements EnvDTE._Solution.Create
        Throw New NotImplementedException()
    End Sub

    Public Function FindProjectItem(ByVal FileName As String) As EnvDTE.ProjectItem Implements EnvDTE._Solution.FindProjectItem
        Throw New NotImplementedException()
    End Function

    Public Function ProjectItemsTemplatePath(ByVal ProjectKind As String) As String Implements EnvDTE._Solution.ProjectItemsTemplatePath
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' The solution's projects, in the order they were loaded.
''' </summary>
Public Class Projects
    Implements EnvDTE.Projects

    Private m_List As New ArrayList

    Friend Sub Add(ByVal p As Project)
        m_List.Add(p)
    End Sub

    Friend Sub Clear()
        m_List.Clear()
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE.Projects.GetEnumerator
        Return m_List.GetEnumerator()
    End Function

#Region " Not called by the add-in "

    Public ReadOnly Property Parent() As EnvDTE.DTE Implements EnvDTE.Projects.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements EnvDTE.Projects.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Projects.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Properties() As EnvDTE.Properties Implements EnvDTE.Projects.Properties
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Kind() As String Implements EnvDTE.Projects.Kind
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function Item(ByVal index As Object) As EnvDTE.Project Implements EnvDTE.Projects.Item
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' No J# compiler exists here, so a build runs no compiler and writes no lines: like Visual
''' Studio starting a build, each build or clean clears the Build pane of the Output window.
''' </summary>
Public Class SolutionBuild
    Implements EnvDTE.SolutionBuild

    Private m_Solution As Solution
    Private m_BuildPane As OutputWindowPane

    Public Sub New(ByVal owner As Solution, ByVal buildPane As OutputWindowPane)
        m_Solution = owner
        m_BuildPane = buildPane
    End Sub

    Public Sub Build(Optional ByVal WaitForBuildToFinish As Boolean = False) Implements EnvDTE.SolutionBuild.Build
        ' This stub only clears the pane and ignores WaitForBuildToFinish; Visual Studio compiles
        ' the projects of the active configuration and writes their output and errors to this
        ' pane.
        m_BuildPane.Clear()
    End Sub

    Public Sub Clean(Optional ByVal WaitForCleanToFinish As Boolean = False) Implements EnvDTE.SolutionBuild.Clean
        ' Clean also only clears the pane here, while Visual Studio deletes the build outputs of
        ' the projects.
        m_BuildPane.Clear()
    End Sub

    ''' <summary>
    ''' ProjectUniqueName must name a project of the solution, as in Visual Studio.
    ''' </summary>
    Public Sub BuildProject(ByVal SolutionConfiguration As String, ByVal ProjectUniqueName As String, Optional ByVal WaitForBuildToFinish As Boolean = False) Implements EnvDTE.SolutionBuild.BuildProject
        For Each p As EnvDTE.Project In m_Solution.Projects
            If p.UniqueName = ProjectUniqueName Then
                ' This stub ignores SolutionConfiguration and compiles nothing; Visual Studio
                ' builds the named project in that configuration.
                m_BuildPane.Clear()
                Return
            End If
        Next
        Throw New ArgumentException("The project " & ProjectUniqueName & " is not in the solution.")
    End Sub

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.SolutionBuild.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.Solution Implements EnvDTE.SolutionBuild.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActiveConfiguration() As EnvDTE.SolutionConfiguration Implements EnvDTE.SolutionBuild.ActiveConfiguration
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property BuildDependencies() As EnvDTE.BuildDependencies Implements EnvDTE.SolutionBuild.BuildDependencies
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property BuildState() As EnvDTE.vsBuildState Implements EnvDTE.SolutionBuild.BuildState
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LastBuildInfo() As Integer Implements EnvDTE.SolutionBuild.LastBuildInfo
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property StartupProjects() As Object Implements EnvDTE.SolutionBuild.StartupProjects
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Object)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property SolutionConfigurations() As EnvDTE.SolutionConfigurations Implements EnvDTE.SolutionBuild.SolutionConfigurations
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Debug() Implements EnvDTE.SolutionBuild.Debug
        Throw New NotImplementedException()
    End Sub

    Public Sub Deploy(Optional ByVal WaitForDeployToFinish As Boolean = False) Implements EnvDTE.SolutionBuild.Deploy
        Throw New NotImplementedException()
    End Sub

    Public Sub Run() Implements EnvDTE.SolutionBuild.Run
        Throw New NotImplementedException()
    End Sub

#End Region
End Class
