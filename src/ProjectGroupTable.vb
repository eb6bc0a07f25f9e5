''' <summary>
''' A row-backed table for a named project group with a creation date. It can find a group's id by
''' name and list the group's projects by going through the group-to-project id lookup.
''' </summary>
Public Class ProjectGroupTable
    Inherits DatabaseTable

    ''' <summary>
    ''' Resolves a name to an id without building a table object; the lookup is left to
    ''' GetProjectGroupNamed.
    ''' </summary>
    Public Shared Function GetId(ByVal projectGroupName As String) As Integer
        Return GetProjectGroupNamed(projectGroupName)
    End Function
    Public Sub New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub
    Public Overrides Function TableName() As String
        Return "ProjectGroup"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property Name() As String
        Get
            Return row("Name")
        End Get
        Set(ByVal Value As String)
            SetRowValue("Name", Value)
        End Set
    End Property
    Public Function GetProjects() As ArrayList 'ProjectTable
        Dim projects As New ArrayList
        Dim projectId As Integer
        ' Each id becomes a new ProjectTable. If no ids come back, the list is returned empty.
        For Each projectId In GetProjectIdsInProjectGroup(Id)
            projects.Add(New ProjectTable(projectId))
        Next
        Return projects
    End Function
End Class
