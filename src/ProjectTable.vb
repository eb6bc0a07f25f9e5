''' <summary>
''' One row of the Project table, holding per-project conversion statistics. Each getter
''' converts the stored column value directly to its type.
''' </summary>
Public Class ProjectTable
    Inherits DatabaseTable

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    ''' <summary>
    ''' Me.New has to be the first statement of a constructor, so the file-name lookup runs inline
    ''' as its argument. An unknown file still builds an object, loaded with id 0, so call Exists
    ''' first when that case matters.
    ''' </summary>
    Public Sub New(projectFileName As String)
        ' Finds the row id by project file name. Per Exists, FindProject gives 0 for an
        ' unknown file.
        Me.New(ModDatabase.FindProject(projectFileName))
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    ''' <summary>
    ''' This override supplies the table name that this row type maps to.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "Project"
    End Function

    '---------------------------------------
    '--- properties
    '---------------------------------------
    Public Property CreatedDate() As Date
        Get
            ' Each getter reads the same column key that its setter writes through SetRowValue, so
            ' the key strings must match the table's column names exactly.
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property ElapsedTime() As Double
        Get
            Return CDbl(row("ElapsedTime"))
        End Get
        Set(ByVal Value As Double)
            SetRowValue("ElapsedTime", Value)
        End Set
    End Property
    Public Property FinalPassNbr() As Integer
        Get
            ' CInt rounds half to even if the stored value is fractional, so 2.5 reads back as 2
            ' and 3.5 as 4.
            Return CInt(row("FinalPassNbr"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FinalPassNbr", Value)
        End Set
    End Property
    Public Property LastConvertedDate() As Date
        Get
            Return CDate(row("LastConvertedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("LastConvertedDate", Value)
        End Set
    End Property
    ''' <summary>
    ''' Name and NameWithoutDirectory are separate columns. Setting one never updates the other, so
    ''' callers must keep the two consistent themselves.
    ''' </summary>
    Public Property Name() As String
        Get
            Return CStr(Me.row("Name"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("Name", Value)
        End Set
    End Property
    Public Property NameWithoutDirectory() As String
        Get
            Return CStr(Me.row("NameWithoutDirectory"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("NameWithoutDirectory", Value)
        End Set
    End Property
    ''' <summary>
    ''' ProjectStatus and IsConverted both re-read this value on every call, so a change made
    ''' through this setter shows up in their results straight away.
    ''' </summary>
    Public Property ProjectStatusId() As Integer
        Get
            Return CInt(Me.row("ProjectStatusId"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectStatusId", Value)
        End Set
    End Property
    Public Property TargetProjectName() As String
        Get
            Return CStr(Me.row("TargetProjectName"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("TargetProjectName", Value)
        End Set
    End Property
    Public Property VBLinesOfCode() As Integer
        Get
            Return CInt(Me.row("VBLinesOfCode"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("VBLinesOfCode", Value)
        End Set
    End Property
    ''' <summary>
    ''' CSLinesOfCode, CSLinesInError and PctAccurate are each stored as given. Nothing here derives
    ''' one from another or checks that the error count stays within the line count.
    ''' </summary>
    Public Property CSLinesOfCode() As Integer
        Get
            Return CInt(Me.row("CSLinesOfCode"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CSLinesOfCode", Value)
        End Set
    End Property
    Public Property CSLinesInError() As Integer
        Get
            Return CInt(Me.row("CSLinesInError"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CSLinesInError", Value)
        End Set
    End Property
    ''' <summary>
    ''' No range is enforced, so the setter stores any Double.
    ''' </summary>
    Public Property PctAccurate() As Double
        Get
            Return CDbl(Me.row("PctAccurate"))
        End Get
        Set(ByVal Value As Double)
            SetRowValue("PctAccurate", Value)
        End Set
    End Property
    ''' <summary>
    ''' Notes holds an Integer read with CInt, a number rather than note text.
    ''' </summary>
    Public Property Notes() As Integer
        Get
            Return CInt(Me.row("Notes"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("Notes", Value)
        End Set
    End Property
    Public Property Problems() As Integer
        Get
            Return CInt(Me.row("Problems"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("Problems", Value)
        End Set
    End Property
    Public Property Errors() As Integer
        Get
            Return CInt(Me.row("Errors"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("Errors", Value)
        End Set
    End Property

    ''' <summary>
    ''' Creates a new status object from the current ProjectStatusId on every call.
    ''' </summary>
    Public Function ProjectStatus() As ProjectStatusTable
        ' A fresh ProjectStatusTable is built from the current ProjectStatusId, so repeated calls
        ' repeat that load.
        Return New ProjectStatusTable(ProjectStatusId)
    End Function

    Public Shared Function Exists(projectFileName As String) As Boolean
        Dim projectId As Integer

        ' The lookup runs on every call. Calling Exists and then the file-name constructor does
        ' two FindProject lookups for the same file.
        projectId = ModDatabase.FindProject(projectFileName)
        ' An id of 0 from FindProject means no such project.
        If projectId = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Converted only when the status id is 3 or 4, as decided by
    ''' ProjectStatusTable.IsConverted.
    ''' </summary>
    Public Function IsConverted() As Boolean
        ' Each call builds a new status object through ProjectStatus before asking it, so the
        ' answer always follows the latest ProjectStatusId.
        Return ProjectStatus().IsConverted()
    End Function

End Class
