'-------------------------------------------------------
' Types for table ConversionNote
'-------------------------------------------------------
Public Class ConversionNoteTable
   Inherits DatabaseTable

   ''' <summary>
   ''' The base constructor starts an empty row, so Update inserts this note.
   ''' </summary>
   Public Sub New()
   End Sub

   ''' <summary>
   ''' Passes the key straight to the base class; no value is read or checked here.
   ''' </summary>
   Public Sub New(ByVal id As Integer)
      MyBase.New(id)
   End Sub

   ''' <summary>
   ''' Wraps a set of column values that is already filled, keyed by the same column names the
   ''' getters below use.
   ''' </summary>
   Public Sub New(ByVal row As Hashtable)
      MyBase.New(row)
   End Sub

   ''' <summary>
   ''' A fixed name that does not depend on any row, so it gives the same answer before any value is
   ''' set.
   ''' </summary>
   Public Overrides Function TableName() As String
      Return "ConversionNote"
   End Function

   Public Property AfterLineText() As String
      Get
         ' CStr turns a missing key (Nothing) into an empty string, but a DBNull value would throw
         ' InvalidCastException; the other text getters behave the same way.
         Return CStr(row("AfterLineText"))
      End Get
      Set(ByVal Value As String)
         ' Only a value that differs from the stored one marks the row as changed.
         SetRowValue("AfterLineText", Value)
      End Set
   End Property

   Public Property BeforeLineText() As String
      Get
         Return CStr(row("BeforeLineText"))
      End Get
      Set(ByVal Value As String)
         SetRowValue("BeforeLineText", Value)
      End Set
   End Property

   Public Property CompilerErrorId() As Integer
      Get
         ' CInt gives 0 for a missing key, and that 0 is then passed to CompilerError as the id to
         ' look up.
         Return CInt(row("CompilerErrorId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("CompilerErrorId", Value)
      End Set
   End Property

   Public Property ConversionNoteTypeId() As Integer
      Get
         Return CInt(row("ConversionNoteTypeId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("ConversionNoteTypeId", Value)
      End Set
   End Property

   Public Property CreatedDate() As DateTime
      Get
         ' A missing key yields the default DateTime (1 January 0001 at midnight) rather than an
         ' error.
         Return CDate(row("CreatedDate"))
      End Get
      Set(ByVal Value As DateTime)
         SetRowValue("CreatedDate", Value)
      End Set
   End Property

   Public Property FileId() As Integer
      Get
         Return CInt(row("FileId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("FileId", Value)
      End Set
   End Property

   Public Property GetLinesFromCompilerError() As Boolean
      Get
         ' CBool of Nothing is False, so an absent flag reads as not set.
         Return CBool(row("GetLinesFromCompilerError"))
      End Get
      Set(ByVal Value As Boolean)
         SetRowValue("GetLinesFromCompilerError", Value)
      End Set
   End Property

   Public Property LineNbr() As Integer
      Get
         Return CInt(row("LineNbr"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("LineNbr", Value)
      End Set
   End Property

   Public Property ProjectId() As Integer
      Get
         Return CInt(row("ProjectId"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("ProjectId", Value)
      End Set
   End Property

   Public Property VBLineNbr() As Integer
      Get
         Return CInt(row("VBLineNbr"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("VBLineNbr", Value)
      End Set
   End Property

   Public Property VBLineText() As String
      Get
         Return CStr(row("VBLineText"))
      End Get
      Set(ByVal Value As String)
         SetRowValue("VBLineText", Value)
      End Set
   End Property

   ''' <summary>
   ''' Each related-row call builds a new object and reads the database again. Nothing is cached.
   ''' </summary>
   Public Function CompilerError() As CompilerErrorTable
      ' Reads the current CompilerErrorId, so setting that property first makes this return the
      ' row it now points to.
      Return New CompilerErrorTable(CompilerErrorId)
   End Function

   Public Function ConversionNoteType() As ConversionNoteTypeTable
      Return New ConversionNoteTypeTable(ConversionNoteTypeId)
   End Function

   ''' <summary>
   ''' Any exception while looking up the note type or its severity gives Nothing, so callers must
   ''' handle Nothing.
   ''' </summary>
   Public Function ConversionNoteSeverity() As ConversionNoteSeverityTable
      Try
         ' Two objects are built in turn: the note type from ConversionNoteTypeId, then the
         ' severity that this type returns.
         Return ConversionNoteType().ConversionNoteSeverity()
      Catch ex As Exception
         ' The exception is dropped, so the caller cannot see why the lookup failed.
         Return Nothing
      End Try
   End Function

   Public Function Project() As ProjectTable
      ' As with the other related-row calls, a changed ProjectId takes effect on the next call.
      Return New ProjectTable(ProjectId)
   End Function

   Public Function File() As FileTable
      ' A missing FileId reads as 0, and that 0 is passed on unchanged as the id.
      Return New FileTable(FileId)
   End Function

End Class
