''' <summary>
''' A row-backed link table that places one project in one project group and records a creation
''' date. Each property reads or writes the base row's column of the same name.
''' </summary>
Public Class ProjectGroupProjectTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub
    Public Overrides Function TableName() As String
        Return "ProjectGroupProject"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property ProjectGroupId() As Integer
        Get
            Return row("ProjectGroupId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectGroupId", Value)
        End Set
    End Property
    Public Property ProjectId() As Integer
        Get
            Return row("ProjectId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property
    ''' <summary>
    ''' A new ProjectTable is built on every call from the current ProjectId, so a caller that needs
    ''' one instance should keep the result.
    ''' </summary>
    Public Function Project() As ProjectTable
        Return New ProjectTable(ProjectId)
    End Function
    ''' <summary>
    ''' A new ProjectGroupTable is built on every call from the current ProjectGroupId.
    ''' </summary>
    Public Function ProjectGroup() As ProjectGroupTable
        Return New ProjectGroupTable(ProjectGroupId)
    End Function
End Class
