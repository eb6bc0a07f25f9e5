Option Explicit On

''' <summary>
''' Row wrapper for the Problem table, one row per detected problem.
''' </summary>
Public Class ProblemTable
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
        Return "Problem"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    ''' <summary>
    ''' FileId is the only link to the file row; File() below reads it again on each call.
    ''' </summary>
    Public Property FileId() As Integer
        Get
            Return row("FileId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property
    Public Property Line() As String
        Get
            ' Any failure reading the column yields an empty string instead of an exception.
            Try
                Return row("Line")
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("Line", Value)
        End Set
    End Property
    Public Property LineNumber() As Integer
        Get
            ' Unlike Line, this getter has no guard, so a stored value that cannot convert to
            ' Integer throws to the caller.
            Return row("LineNumber")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("LineNumber", Value)
        End Set
    End Property
    ''' <summary>
    ''' LongDescription lives on the Problem row itself and is separate from the problem type's
    ''' LongDescription, which ShortDescription below does not consult.
    ''' </summary>
    Public Property LongDescription() As String
        Get
            Return row("LongDescription")
        End Get
        Set(ByVal Value As String)
            SetRowValue("LongDescription", Value)
        End Set
    End Property
    Public Property ProblemTypeId() As Integer
        Get
            Return row("ProblemTypeId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProblemTypeId", Value)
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
    ''' Each call builds a fresh ProjectTable from the current ProjectId; nothing is cached, so
    ''' changing ProjectId changes what the next call returns.
    ''' </summary>
    Public Function Project() As ProjectTable
        Return New ProjectTable(ProjectId)
    End Function
    ''' <summary>
    ''' Like Project, this constructs a new FileTable on every call.
    ''' </summary>
    Public Function File() As FileTable
        Return New FileTable(FileId)
    End Function
    ''' <summary>
    ''' ProblemSeverity and ShortDescription both go through this, so each of them creates its own
    ''' ProblemTypeTable.
    ''' </summary>
    Public Function ProblemType() As ProblemTypeTable
        Return New ProblemTypeTable(ProblemTypeId)
    End Function
    Public Function ProblemSeverity() As ProblemSeverityTable
        ' Any failure along the type-to-severity chain returns Nothing, so callers must check for
        ' it.
        Try
            ' ProblemType here calls the method above, so this builds a ProblemTypeTable and then
            ' a ProblemSeverityTable; with ProblemTypeId 7, the result wraps whatever severity id
            ' type 7 stores.
            Return ProblemType.ProblemSeverity
        Catch
            Return Nothing
        End Try
    End Function
    Public Function ShortDescription() As String
        ' Any failure resolving the problem type yields an empty string.
        Try
            ' The Problem row has no column of its own for this text; it is read from a newly
            ' built ProblemTypeTable each time.
            Return ProblemType.ShortDescription
        Catch
            Return ""
        End Try
    End Function
End Class
