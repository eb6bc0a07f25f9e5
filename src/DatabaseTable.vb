''' <summary>
''' Base for one row of a named table. The row is a Hashtable keyed by column name. oldRow is a copy
''' taken before the first change and is passed to UpdateRow together with the current row.
''' </summary>
Public MustInherit Class DatabaseTable
   Inherits VBConverterObject

   Private m_row As Hashtable
   Private m_oldRow As Hashtable
   Private m_isChanged As Boolean = False

   Public MustOverride Function TableName() As String

   Public Sub New()
      row = New Hashtable
   End Sub

   ''' <summary>
   ''' An id of 0 reads nothing, and row stays empty.
   ''' </summary>
   Public Sub New(ByVal id As Integer)
      row = New Hashtable
      ReadRow(id)
   End Sub

   Public Sub New(ByVal row As Hashtable)
      Me.row = row
   End Sub

   ' It is a convention to make the Id column the first and have this property at the top as the unique ID for all rows.
   ReadOnly Property Id() As Integer
      Get
         Dim i As Integer

         ' A missing "Id" key gives Nothing, and CType turns it into 0. IsAdd, IsValid and
         ' Exists() treat 0 as a row not yet stored.
         i = CType(row("Id"), Integer)
         Return i
      End Get
   End Property

   Property IsChanged() As Boolean
      Get
         Return m_isChanged
      End Get
      Set(ByVal Value As Boolean)
         m_isChanged = Value
      End Set
   End Property
   ReadOnly Property IsValid() As Boolean
      Get
         If Me.Id = 0 Then
            Return False
         Else
            Return True
         End If
      End Get
   End Property
 
   Public Sub ReadRow(ByVal id As Integer)
      If id = 0 Then
         Exit Sub
      End If
      Me.row = GetRow(TableName, id)
      If IsNothing(Me.row) Then
         ' should not happen.
         Stop
      End If
   End Sub

   Public Property row() As Hashtable
      Get
         Return m_row
      End Get
      Set(ByVal Value As Hashtable)
         m_row = Value
      End Set
   End Property

   Public Property oldRow() As Hashtable
      Get
         Return m_oldRow
      End Get
      Set(ByVal Value As Hashtable)
         m_oldRow = Value
      End Set
   End Property

   Protected Sub SetRowValue(ByVal key As String, ByVal value As Object)
      Dim IsDiff As Boolean

      ' When detecting that a change has been made, the original is clone()d.
      If IsNothing(oldRow) Then
         oldRow = CType(row.Clone, Hashtable)
      End If

      If row.Contains(key) Then
         Try
            ' Object operands are compared late-bound. Values that cannot be compared throw, and
            ' are counted as a change.
            IsDiff = row(key) <> value
         Catch ex As Exception
            IsDiff = True
         End Try
         If IsDiff Then
            ' different, change
            row(key) = value
            IsChanged = True
         End If
      Else
         ' value does not yet exist, new value
         row.Add(key, value)
         IsChanged = True
      End If
   End Sub
   ' what defines that a row really is changed?
   ' (inserts, byte arrays and VbNullStrings don't do a good job here).

   ReadOnly Property IsAdd() As Boolean
      Get
         Return (Me.Id = 0)
      End Get
   End Property
   ReadOnly Property IsEdit() As Boolean
      Get
         Return Not Me.IsAdd
      End Get
   End Property

   Public Overridable Sub DeleteRow()
      ModDatabase.DeleteRow(Me.TableName, Me.Id)
   End Sub

   Public Sub DeleteAllRows()
      ModDatabase.DeleteAllRows(Me.TableName)
   End Sub

   Public Overridable Function Update() As Integer
      ' Inserts or updates row.
      ' Returns the Id used to update, or 0 if an insert was issued.
      Dim thisId As Integer

      ' An Id of 0 means insert. thisId is never set on this path, so 0 is returned.
      If Me.IsAdd Then
         ModDatabase.InsertRow(Me.row, Me.TableName)
      Else
         If IsNothing(Me.oldRow) Then
            ' This is called from a current items cache, not from the current row.
            ' Do not overwrite the database with its old value.
            ' Attention: this can be left as Nothing if currentRow is not used or has
            ' been updated using the SetRowValue method.
            Return Me.Id
         Else ' UPDATE
            thisId = Me.Id
            ModDatabase.UpdateRow(Me.TableName, Me.row, Me.oldRow)

            ' The row is read back so it holds the stored values. Clearing oldRow makes the next
            ' SetRowValue take a fresh copy.
            Me.row = GetRow(Me.TableName, thisId)
            Me.oldRow = Nothing
            Me.IsChanged = False
         End If
      End If

      ' The last inserted/updated row.
      Return thisId
   End Function

   Public Function DuplicateRow() As Hashtable
      Return CType(Me.row.Clone, Hashtable)
   End Function

   Public Overloads Function Exists(ByVal id As Integer) As Boolean
      Dim foundRow As Hashtable = GetRow(Me.TableName, id)
      ' An empty row counts as not found.
      If foundRow.Count = 0 Then
         Return False
      Else
         Return True
      End If
   End Function

   Public Overloads Function Exists() As Boolean
      If Me.Id = 0 Then
         Return False
      Else
         Return True
      End If
   End Function
End Class
