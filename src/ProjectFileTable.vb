''' <summary>
''' A row-backed link table that ties one project to one file and records a creation date. Each
''' property reads or writes the base row's column of the same name through SetRowValue. Project and
''' File build new table objects from the stored ids, so the ids must be set before either is
''' called.
''' </summary>
Public Class ProjectFileTable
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
        Return "ProjectFile"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property FileId() As Integer
        Get
            Return row("FileId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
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
    ''' A new ProjectTable is built on every call, so repeated calls do not share one instance.
    ''' </summary>
    Public Function Project() As ProjectTable ' ProjectTable
        Return New ProjectTable(ProjectId)
    End Function
    ''' <summary>
    ''' A new FileTable is built on every call from the current FileId.
    ''' </summary>
    Public Function File() As FileTable
        Return New FileTable(FileId)
    End Function
End Class
