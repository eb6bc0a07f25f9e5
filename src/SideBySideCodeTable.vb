''' <summary>
''' Row wrapper for the SideBySideCode table, pairing CSLineNbr and CSLineText with VBLineNbr and
''' VBLineText. Each property reads its column from the inherited row hashtable through CInt or CStr
''' and writes through SetRowValue. The constructors forward to DatabaseTable, either empty, by id,
''' or from an existing row hashtable. TableName supplies the table's name to the inherited code.
''' </summary>
Public Class SideBySideCodeTable
	Inherits DatabaseTable

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal id As Integer)
		MyBase.New(id)
	End Sub
	Public Sub New(ByVal row As Hashtable)
		MyBase.New(row)
	End Sub
#End Region

#Region " Properties "


	Public Overrides Function TableName() As String
		Return "SideBySideCode"
	End Function

#Region " CSLineNbr "
	Public Property CSLineNbr() As Integer
		Get
			Return CInt(row.Item("CSLineNbr"))
		End Get
		Set(ByVal Value As Integer)
			Me.SetRowValue("CSLineNbr", Value)
		End Set
	End Property
#End Region

#Region " CSLineText "
	Public Property CSLineText() As String
		Get
			Return CStr(row.Item("CSLineText"))
		End Get
		Set(ByVal Value As String)
			Me.SetRowValue("CSLineText", Value)
		End Set
	End Property
#End Region

#Region " VBLineNbr "
	Public Property VBLineNbr() As Integer
		Get
			Return CInt(row.Item("VBLineNbr"))
		End Get
		Set(ByVal Value As Integer)
			Me.SetRowValue("VBLineNbr", Value)
		End Set
	End Property
#End Region

#Region " VBLineText "
	Public Property VBLineText() As String
		Get
			Return CStr(row.Item("VBLineText"))
		End Get
		Set(ByVal Value As String)
			Me.SetRowValue("VBLineText", Value)
		End Set
	End Property
#End Region
#End Region


End Class 'SideBySideCodeTable
