''' <summary>
''' Row wrapper for the ProblemType table.
''' </summary>
Public Class ProblemTypeTable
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
        Return "ProblemType"
    End Function
    ''' <summary>
    ''' Active is also the filter in ProblemTypes2.ReadData, which selects only rows where Active=1.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return row("Active")
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("Active", Value)
        End Set
    End Property
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    ''' <summary>
    ''' Level is a text column kept alongside the numeric ProblemLevelId; setting one does not
    ''' update the other.
    ''' </summary>
    Public Property Level() As String
        Get
            Return row("Level")
        End Get
        Set(ByVal Value As String)
            SetRowValue("Level", Value)
        End Set
    End Property
    Public Property LongDescription() As String
        Get
            Return row("LongDescription")
        End Get
        Set(ByVal Value As String)
            SetRowValue("LongDescription", Value)
        End Set
    End Property
    Public Property ProblemLevelId() As Integer
        Get
            Return row("ProblemLevelId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProblemLevelId", Value)
        End Set
    End Property
    ''' <summary>
    ''' ProblemSeverityId feeds ProblemSeverity below and, through it, ProblemTable.ProblemSeverity;
    ''' only values 1 to 4 make one of the IsCritical to IsLow checks match.
    ''' </summary>
    Public Property ProblemSeverityId() As Integer
        Get
            Return row("ProblemSeverityId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProblemSeverityId", Value)
        End Set
    End Property
    Public Property ShortDescription() As String
        Get
            Return row("ShortDescription")
        End Get
        Set(ByVal Value As String)
            SetRowValue("ShortDescription", Value)
        End Set
    End Property
    ''' <summary>
    ''' Stored as a plain Boolean column with implicit conversion on read, like Active.
    ''' </summary>
    Public Property ShowResults() As Boolean
        Get
            Return row("ShowResults")
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("ShowResults", Value)
        End Set
    End Property
    ''' <summary>
    ''' Each call constructs a new ProblemLevelTable from ProblemLevelId.
    ''' </summary>
    Public Function ProblemLevel() As ProblemLevelTable
        ' Nothing is cached, so a change to ProblemLevelId is seen on the next call.
        Return New ProblemLevelTable(ProblemLevelId)
    End Function
    ''' <summary>
    ''' Each call constructs a new ProblemSeverityTable from ProblemSeverityId.
    ''' </summary>
    Public Function ProblemSeverity() As ProblemSeverityTable
        Return New ProblemSeverityTable(ProblemSeverityId)
    End Function
End Class
''' <summary>
''' Holds only a shared method and no instance state, so ReadData is called on the class itself.
''' </summary>
Public Class ProblemTypes2
    Public Shared Sub ReadData()
        ' The command runs on Con, which must already be open, because ExecuteReader on a closed
        ' OleDb connection throws; the listed columns must all exist in ProblemType.
        Dim cmd As New OleDb.OleDbCommand("select Id,ShortDescription,LongDescription,CurrentSeverity,Level,DefaultSeverity,ShowResults from ProblemType where Active=1", Con)
        Dim reader As OleDb.OleDbDataReader = cmd.ExecuteReader()
        Do
        Loop While reader.Read()
        ' Closing the reader lets the connection run other commands afterwards.
        reader.Close()
    End Sub
End Class
