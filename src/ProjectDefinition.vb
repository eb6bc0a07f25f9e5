''' <summary>
''' Describes one project entry parsed from a solution file line, and opens that project's file on
''' first use. Splitting the line on double quotes puts the quoted fields at odd indices: package
''' GUID, project name, project file path and project GUID. Each one is set only if the line holds
''' enough quotes, so a short line leaves the later fields as Nothing.
''' </summary>
Public NotInheritable Class ProjectDefinition
    Inherits VBConverterObject

    Private m_Project As VBProjectFile

    Public Sub New()
    End Sub
    Public Sub New(ByVal solutionFile As SolutionFile, ByVal solutionLine As String)
        Me.New()
        Me.SolutionFile = solutionFile
        ' For example, Project("{A}") = "Name", "Name.vbproj", "{B}" splits into tokens(1) = {A},
        ' tokens(3) = Name, tokens(5) = Name.vbproj and tokens(7) = {B}.
        Dim tokens() As String = Strings.Split(solutionLine, """")
        If UBound(tokens) > 0 Then PackageGuid = tokens(1)
        If UBound(tokens) > 2 Then ProjectName = tokens(3)
        If UBound(tokens) > 4 Then
            Dim projFileName As String = tokens(5)
            If projFileName Like "http://localhost/*" Then
                projFileName = "c:\inetpub\wwwroot\" & Mid(projFileName, 18)
                projFileName = Replace(projFileName, "/", "\")
            Else
                ' Any other path is taken relative to the solution file's directory.
                projFileName = Me.SolutionFile.Directory & "\" & projFileName
            End If
            ProjectFileName = projFileName
        End If
        If UBound(tokens) > 6 Then ProjectGuid = tokens(7)
    End Sub
    Public Property SolutionFile() As SolutionFile
    Public Property Project() As VBProjectFile
        Get
            ' The project file is created on first access from ProjectFileName, so that name must
            ' be set before Project is read. A value assigned through the setter is kept instead.
            If IsNothing(m_Project) Then
                m_Project = New VBProjectFile(ProjectFileName)
            End If
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property
    Public Function IsVBProject() As Boolean
        ' The check ignores case and any surrounding spaces.
        If ProjectFileName.ToUpper.Trim Like "*.VBPROJ" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Property PackageGuid() As String
    Public Property ProjectName() As String
    Public Property ProjectFileName() As String
    Public Property ProjectGuid() As String
End Class
