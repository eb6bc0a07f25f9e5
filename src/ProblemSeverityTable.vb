Option Explicit On

''' <summary>
''' Row wrapper for the ProblemSeverity table.
''' </summary>
Public Class ProblemSeverityTable
    Inherits DatabaseTable

    Public Sub New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub
    ''' <summary>
    ''' The table name and the six column keys below must all match the ProblemSeverity schema.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "ProblemSeverity"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            Return row("CreatedDate")
        End Get
        Set(ByVal Value As DateTime)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property Description() As String
        Get
            Return row("Description")
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property
    Public Property ImageIndex() As Integer
        Get
            Return row("ImageIndex")
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the stored Object implicitly, so the column must hold something
    ''' convertible to Boolean, such as True/False or a number.
    ''' </summary>
    Public Property ShowWarningMessage() As Boolean
        Get
            Return row("ShowWarningMessage")
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("ShowWarningMessage", Value)
        End Set
    End Property
    ''' <summary>
    ''' WarningMessage and WarningTitle are stored independently of ShowWarningMessage; setting the
    ''' flag to False does not clear them.
    ''' </summary>
    Public Property WarningMessage() As String
        Get
            Return row("WarningMessage")
        End Get
        Set(ByVal Value As String)
            SetRowValue("WarningMessage", Value)
        End Set
    End Property
    Public Property WarningTitle() As String
        Get
            Return row("WarningTitle")
        End Get
        Set(ByVal Value As String)
            SetRowValue("WarningTitle", Value)
        End Set
    End Property
    ''' <summary>
    ''' Severities are recognized by fixed row ids, 1 Critical through 4 Low, not by Description.
    ''' The table's ids must keep these values.
    ''' </summary>
    Public Function IsCritical() As Boolean
        ' Example: a row built with New ProblemSeverityTable(1) answers True here and False to
        ' IsHigh, IsMedium and IsLow.
        Return Id = 1
    End Function
    Public Function IsHigh() As Boolean
        Return Id = 2
    End Function
    Public Function IsMedium() As Boolean
        Return Id = 3
    End Function
    Public Function IsLow() As Boolean
        ' Any Id outside 1 to 4, such as 0 or 5, makes all four checks return False, so callers
        ' cannot assume one of them is True.
        Return Id = 4
    End Function
End Class
