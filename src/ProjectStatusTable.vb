''' <summary>
''' Wraps one row of the "ProjectStatus" table, built empty, from an id or from a Hashtable of
''' column values through the DatabaseTable base. Each typed property reads its column by casting
''' the row value and writes it back through SetRowValue.
''' </summary>
Public Class ProjectStatusTable
    Inherits DatabaseTable

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal id As Integer)
        MyBase.New(id)
    End Sub
    Public Sub New(ByVal row As Hashtable)
        MyBase.New(row)
    End Sub

    Public Overrides Function TableName() As String
        Return "ProjectStatus"
    End Function

    '---------------------------------------
    '--- properties
    '---------------------------------------
    Public Property CreatedDate() As Date
        Get
            Return CDate(row("CreatedDate"))
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property Description() As String
        Get
            Return CStr(Me.row("Description"))
        End Get
        Set(ByVal Value As String)
            SetRowValue("Description", Value)
        End Set
    End Property
    Public Property ImageIndex() As Integer
        Get
            Return CInt(Me.row("ImageIndex"))
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ImageIndex", Value)
        End Set
    End Property

    Public Function IsConverted() As Boolean
        ' Only ids 3 and 4 count as converted. Every other id, including 0, returns False.
        Select Case Id
            Case 3, 4
                Return True
            Case Else
                Return False
        End Select
    End Function

End Class
