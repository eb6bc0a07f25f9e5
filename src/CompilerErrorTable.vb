Public Class CompilerErrorTable
    Inherits DatabaseTable
    ''' <summary>
    ''' As in the severity wrapper, these constructors only forward to DatabaseTable: one with no
    ''' row, one with an integer id, and one with a ready Hashtable of column values.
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
    Public Overrides Function TableName() As String
        Return "CompilerError"
    End Function
    Public Property AfterLineText() As String
        Get
            ' Any exception while reading or casting gives an empty string, so a caller cannot
            ' tell an unreadable column from stored empty text. The same holds for BeforeLineText,
            ' ErrorNumber, ErrorText and VBLineText.
            Try
                Return CType(row("AfterLineText"), String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("AfterLineText", Value)
        End Set
    End Property
    Public Property BeforeLineText() As String
        Get
            Try
                Return CType(row("BeforeLineText"), String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("BeforeLineText", Value)
        End Set
    End Property
    Public Property [Column]() As Integer
        Get
            ' Column, LineNbr, VBLineNbr, NbrAvailableLines, NbrUsedLines and PassNbr all fall
            ' back to 0 on any exception. That 0 looks the same as a stored 0.
            Try
                Return CType(row("Column"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("Column", Value)
        End Set
    End Property
    ''' <summary>
    ''' When this read fails, the 0 it returns is what CompilerErrorType below uses to build its
    ''' wrapper.
    ''' </summary>
    Public Property CompilerErrorTypeId() As Integer
        Get
            Try
                Return CType(row("CompilerErrorTypeId"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("CompilerErrorTypeId", Value)
        End Set
    End Property
    Public Property CreatedDate() As Date
        Get
            Try
                Return CType(row("CreatedDate"), Date)
            Catch
                ' CType(Nothing, DateTime) is DateTime.MinValue, so callers get that value instead
                ' of an exception when the date cannot be read.
                Return CType(Nothing, DateTime)
            End Try
        End Get
        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property
    Public Property ErrorNumber() As String
        Get
            ' ErrorNumber is kept as a string rather than a number, so it holds whatever text the
            ' column contains and falls back to empty text.
            Try
                Return CType(row("ErrorNumber"), String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorNumber", Value)
        End Set
    End Property
    Public Property ErrorText() As String
        Get
            Try
                Return CType(row("ErrorText"), String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("ErrorText", Value)
        End Set
    End Property
    Public Property FileId() As Integer
        Get
            Try
                Return CType(row("FileId"), Integer)
            Catch ex As Exception
                HandleException(ex)
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FileId", Value)
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return CType(row("FileName"), String)
        End Get
        Set(ByVal Value As String)
            SetRowValue("FileName", Value)
        End Set
    End Property
    Public Property Fixed() As Boolean
        Get
            Return CType(row("Fixed"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetRowValue("Fixed", Value)
        End Set
    End Property
    Public Property FixMethod() As Integer
        Get
            Return CType(row("FixMethod"), Integer)
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("FixMethod", Value)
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
    Public Property LineNbr() As Integer
        Get
            Try
                Return CType(row("LineNbr"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("LineNbr", Value)
        End Set
    End Property
    Public Property NbrAvailableLines() As Integer
        Get
            Try
                Return CType(row("NbrAvailableLines"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("NbrAvailableLines", Value)
        End Set
    End Property
    Public Property NbrUsedLines() As Integer
        Get
            Try
                Return CType(row("NbrUsedLines"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("NbrUsedLines", Value)
        End Set
    End Property
    Public Property PassNbr() As Integer
        Get
            Try
                Return CType(row("PassNbr"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("PassNbr", Value)
        End Set
    End Property
    Public Property ProjectId() As Integer
        Get
            Try
                Return CType(row("ProjectId"), Integer)
            Catch ex As Exception
                ' The getter ends without a Return after the handler, so it yields Integer's
                ' default of 0, the same as FileId.
                HandleException(ex)
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("ProjectId", Value)
        End Set
    End Property
    Public Property VBLineNbr() As Integer
        Get
            Try
                Return CType(row("VBLineNbr"), Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            SetRowValue("VBLineNbr", Value)
        End Set
    End Property
    Public Property VBLineText() As String
        Get
            Try
                Return CType(row("VBLineText"), String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            SetRowValue("VBLineText", Value)
        End Set
    End Property
    ' Relationships
    Public Function Project() As ProjectTable
        ' ProjectId is 0 when the column cannot be read, and the wrapper is then built with id 0.
        Return New ProjectTable(ProjectId)
    End Function
    Public Function File() As FileTable
        Return New FileTable(FileId)
    End Function
    Public Function CompilerErrorType() As CompilerErrorTypeTable
        ' Any exception raised while building the type wrapper reaches the caller. Only
        ' CompilerErrorSeverity below wraps the same lookup in a Try.
        Return New CompilerErrorTypeTable(CompilerErrorTypeId)
    End Function
    Public Function CompilerErrorSeverity() As CompilerErrorSeverityTable
        ' Any failure while loading the error type or its severity, including an unreadable type
        ' id, gives Nothing instead of an exception, so callers must check for Nothing.
        Try
            Return CompilerErrorType.CompilerErrorSeverity()
        Catch
            Return Nothing
        End Try
    End Function
    Public Function LineFixHistory() As ArrayList
        ' Looks up the history by this row's Id, so the row must already have one.
        Return GetLineFixHistory(Id)
    End Function
End Class
