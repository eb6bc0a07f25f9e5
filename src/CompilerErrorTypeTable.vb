''' <summary>
''' Gives typed access to one row of the CompilerErrorType table, with constructors that pass an
''' empty state, an id or a row Hashtable straight to DatabaseTable. Each getter reads its column
''' from row by name and converts it with CType to the property type. Each setter writes through
''' SetRowValue rather than into row directly. The CompilerErrorSeverity relation builds a new
''' CompilerErrorSeverityTable from the current CompilerErrorSeverityId on every call. It caches
''' nothing, so a changed id is reflected by the next call.
''' </summary>
Public Class CompilerErrorTypeTable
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
        Return "CompilerErrorType"
    End Function
    Public Property CompilerErrorSeverityId() As Integer
        Get
            Return CType(row("CompilerErrorSeverityId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CompilerErrorSeverityId", Value)
        End Set
    End Property
    Public Property CreatedDate() As Date
        Get
            Return CType(row("CreatedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property ErrorCode() As String
        Get
            Return CType(row("ErrorCode"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorCode", Value)
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return CType(row("ErrorMessage"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorMessage", Value)
        End Set
    End Property
    Public Property IsWarning() As Boolean
        Get
            Return CType(row("IsWarning"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("IsWarning", Value)
        End Set
    End Property
    Public Property RecommendedAction() As String
        Get
            Return CType(row("RecommendedAction"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("RecommendedAction", Value)
        End Set
    End Property
    Public Property URL() As String
        Get
            Return CType(row("URL"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("URL", Value)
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
' Relationship methods


Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
    CompilerErrorSeverity = New CompilerErrorSeverityTable(CompilerErrorSeverityId)
End Function
End Class
