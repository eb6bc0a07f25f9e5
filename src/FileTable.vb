''' <summary>
''' Typed access to one row of the File table: each property reads its column from the row hashtable
''' and writes through SetRowValue, and IsVBFile classifies the file by its extension.
''' </summary>
Public Class FileTable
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

    Public Overloads Overrides Function TableName() As String
        Return "File"
    End Function


    Public Property CreatedDate() As Date
        Get
            Return row("CreatedDate")
        End Get

        Set(ByVal Value As Date)
            SetRowValue("CreatedDate", Value)
        End Set
    End Property


    Public Property CSLinesOfCode() As Integer
        Get
            Return row("CSLinesOfCode")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("CSLinesOfCode", Value)
        End Set
    End Property


    Public Property Name() As String
        Get
            ' Only Name falls back to an empty string when the column cannot be read; the other
            ' getters let the failure pass to the caller.
            Try
                Return row("Name")
            Catch
                Return ""
            End Try
        End Get

        Set(ByVal Value As String)
            SetRowValue("Name", Value)
        End Set
    End Property


    Public Property NameWithoutDirectory() As String
        Get
            Return row("NameWithoutDirectory")
        End Get

        Set(ByVal Value As String)
            SetRowValue("NameWithoutDirectory", Value)
        End Set
    End Property


    Public Property VBLinesOfCode() As Integer
        Get
            Return row("VBLinesOfCode")
        End Get

        Set(ByVal Value As Integer)
            SetRowValue("VBLinesOfCode", Value)
        End Set
    End Property

    Public Function IsVBFile() As Boolean
        Try
            ' The name is trimmed and upper-cased before the pattern test, so "Form1.vb " passes
            ' while "App.vbproj" does not; any error counts as not a VB file.
            If NameWithoutDirectory.Trim.ToUpper Like "*.VB" Then Return True
            Return False
        Catch
            Return False
        End Try
    End Function

End Class
'FileTable
