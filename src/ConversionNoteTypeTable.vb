'-------------------------------------------------------
' Types for table ConversionNoteType
'-------------------------------------------------------
Public Class ConversionNoteTypeTable
   Inherits DatabaseTable

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Reads the row for this id from the table named by TableName.
   ''' </summary>
   Public Sub New(ByVal id As Integer)
      MyBase.New(id)
   End Sub

   ''' <summary>
   ''' Wraps a row that was already fetched, without reading the database.
   ''' </summary>
   Public Sub New(ByVal row As Hashtable)
      MyBase.New(row)
   End Sub

   Public Overrides Function TableName() As String
      Return "ConversionNoteType"
   End Function

   Public Property Active() As Boolean
      Get
         Return CBool(row("Active"))
      End Get
      Set(ByVal Value As Boolean)
         SetRowValue("Active", Value)
      End Set
   End Property

   ''' <summary>
   ''' Foreign key read by CompilerErrorType below; CInt turns a missing column into 0.
   ''' </summary>
   Public Property CompilerErrorTypeId() As Integer
      Get
         Return CInt(row("CompilerErrorTypeId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("CompilerErrorTypeId", Value)
      End Set
   End Property

   ''' <summary>
   ''' Foreign key that ConversionNoteSeverity below uses to load the matching severity row.
   ''' </summary>
   Public Property ConversionNoteSeverityId() As Integer
      Get
         Return CInt(row("ConversionNoteSeverityId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("ConversionNoteSeverityId", Value)
      End Set
   End Property

   Public Property CreatedDate() As DateTime
      Get
         Return CDate(row("CreatedDate"))
      End Get
      Set(ByVal Value As DateTime)
         SetRowValue("CreatedDate", Value)
      End Set
   End Property

   Public Property LongDescription() As String
      Get
         Return CStr(row("LongDescription"))
      End Get
      Set(ByVal Value As String)
         SetRowValue("LongDescription", Value)
      End Set
   End Property

   Public Property ShortDescription() As String
      Get
         Return CStr(row("ShortDescription"))
      End Get
      Set(ByVal Value As String)
         SetRowValue("ShortDescription", Value)
      End Set
   End Property

   ''' <summary>
   ''' Creates a new CompilerErrorTypeTable from the current id on each call; nothing is cached
   ''' here.
   ''' </summary>
   Public Function CompilerErrorType() As CompilerErrorTypeTable
      Return New CompilerErrorTypeTable(CompilerErrorTypeId)
   End Function

   ''' <summary>
   ''' Each call reads the severity row afresh; when ConversionNoteSeverityId is 0 the base skips
   ''' the read, which leaves an empty row whose Id is 0 and IsValid is False.
   ''' </summary>
   Public Function ConversionNoteSeverity() As ConversionNoteSeverityTable
      Return New ConversionNoteSeverityTable(ConversionNoteSeverityId)
   End Function

End Class
