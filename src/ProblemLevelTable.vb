Option Explicit On

''' <summary>
''' Row wrapper for the ProblemLevel table, holding a description per level.
''' </summary>
Public Class ProblemLevelTable
    Inherits DatabaseTable
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Hands the id to DatabaseTable; how the row is then loaded is decided there, not in this
    ''' class.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub
    ''' <summary>
    ''' The table name returned here and the column keys used by the properties below must all match
    ''' the ProblemLevel schema.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "ProblemLevel"
    End Function
    Public Property CreatedDate() As DateTime
        Get
            ' The stored Object is converted to DateTime implicitly, so a value that cannot become
            ' a date raises a cast error on read rather than on write.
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
End Class
