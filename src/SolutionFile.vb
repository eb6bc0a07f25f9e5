''' <summary>
''' Reads a solution file and keeps a ProjectDefinition for each line longer than nine characters
''' that starts with Project(". ReadFile must run before FindProject can match anything, because the
''' list starts empty. Any exception during reading is caught, and the definitions added up to that
''' point are kept. FindProject needs both the project and package GUID strings to match, compared
''' exactly, and returns Nothing when no definition matches or an exception occurs.
''' </summary>
Public NotInheritable Class SolutionFile
    Inherits VBFileObject

    Private m_ProjectDefinitions As ArrayList
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
    End Sub

    Public Property ProjectDefinitions() As ArrayList
        Get
            If IsNothing(m_ProjectDefinitions) Then m_ProjectDefinitions = New ArrayList
            ProjectDefinitions = m_ProjectDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectDefinitions = Value
        End Set
    End Property
    Public Overrides Sub ReadFile()
        Dim l As String

        Try
            MyBase.ReadFile()
            For Each l In Lines
                If l.Length > 9 AndAlso Left(l, 9) = "Project(""" Then ProjectDefinitions.Add(New ProjectDefinition(Me, l))
            Next
        Catch e As Exception

        End Try

    End Sub

    Public Function FindProject(ByVal packageGuid As String, ByVal projectGuid As String) As VBProjectFile
        Dim projectDefinition As ProjectDefinition

        Try
            For Each projectDefinition In ProjectDefinitions
                If projectDefinition.ProjectGuid = projectGuid AndAlso projectDefinition.PackageGuid = packageGuid Then Return projectDefinition.Project
            Next
            Return Nothing
        Catch e As Exception
            Return Nothing
        End Try

    End Function
End Class
