' Holds the alert severity option in two forms. A row-backed table class maps it to the column of
' the same name. A shared class keeps one process-wide copy, which Load fills from a stored
' procedure and Update writes back through another.
Option Explicit On

Public Class ProgramOptionsTable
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
        Return "ProgramOptions"
    End Function
    Public Property AlertOnSeverityLevelId() As Integer
        Get
            Return row("AlertOnSeverityLevelId")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("AlertOnSeverityLevelId", Value)
        End Set
    End Property
End Class
Public Class ProgramOptions
    Inherits VBConverterObject

    Public Shared Property AlertOnSeverityLevelId() As Integer
    ''' <summary>
    ''' Until this runs, the shared value holds the Integer default of zero.
    ''' </summary>
    Public Shared Sub Load()
        Dim reader As OleDb.OleDbDataReader
        reader = ExecStoredProcedure("GetProgramOptions")
        ' Only the first row is used.
        reader.Read()
        ' The value comes from the second column, ordinal 1, so the procedure's column order
        ' matters.
        AlertOnSeverityLevelId = reader.GetInt32(1)
        reader.Close()
    End Sub
    Public Shared Sub Update()
        ExecStoredProcedure("UpdateProgramOptions", "alert_on_severity_level_id", AlertOnSeverityLevelId)
    End Sub
End Class
