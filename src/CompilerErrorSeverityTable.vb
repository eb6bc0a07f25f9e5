''' <summary>
''' Row wrapper for CompilerErrorSeverity, reached through
''' CompilerErrorTypeTable.CompilerErrorSeverity. Getters cast directly with no fallback, so a null
''' column throws.
''' </summary>
Public Class CompilerErrorSeverityTable
    Inherits DatabaseTable

    ''' <summary>
    ''' The three constructors only forward to DatabaseTable: one with no row, one with an integer
    ''' id, and one with an existing Hashtable of column values. How row gets filled is left to the
    ''' base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub
    ''' <summary>
    ''' Overrides the base class's table name. Each property below reads and writes its column by a
    ''' literal key.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "CompilerErrorSeverity"
    End Function
    Public Property CreatedDate() As Date
        Get
            Return CType(row("CreatedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property Description() As String
        Get
            Return CType(row("Description"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property
    Public Property ImageIndex() As Integer
        Get
            Return CType(row("ImageIndex"), Integer)
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property
    Public Property WarningLevel() As Integer
        Get
            Return CType(row("WarningLevel"), Integer)
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("WarningLevel", Value)
        End Set
    End Property

End Class
