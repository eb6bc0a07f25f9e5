''' <summary>
''' Typed view of one ConversionNoteSeverity row: each getter reads its column from the base row
''' hashtable with a VB conversion, and each setter goes through SetRowValue so that Update can see
''' the change.
''' </summary>
Public Class ConversionNoteSeverityTable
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
      Return "ConversionNoteSeverity"
   End Function

   Public Property CreatedDate() As DateTime
      Get
         Return CDate(row("CreatedDate"))
      End Get
      Set(ByVal Value As DateTime)
         ' Only a value that differs from the stored one marks the row as changed; the first set
         ' also snapshots the original row into oldRow.
         SetRowValue("CreatedDate", Value)
      End Set
   End Property

   Public Property Description() As String
      Get
         Return CStr(row("Description"))
      End Get
      Set(ByVal Value As String)
         SetRowValue("Description", Value)
      End Set
   End Property

   Public Property ImageIndex() As Integer
      Get
         Return CInt(row("ImageIndex"))
      End Get
      Set(ByVal Value As Integer)
         SetRowValue("ImageIndex", Value)
      End Set
   End Property

End Class
