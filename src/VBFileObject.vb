' Provides a base for objects backed by a text file on disk. Setting FileName also records its
' directory, and the name-taking constructor immediately loads the file into Lines, one ArrayList
' entry per line. Reading normalizes CRLF, LF and bare CR endings in three successive splits, so
' any mix of them yields the same line list.
Imports System.IO
Imports System.Text

Public MustInherit Class VBFileObject
    Inherits VBConverterObject
    Private m_FileName As String
    Private m_Lines As ArrayList
    Private m_Directory As String

    Protected Sub New()

    End Sub
    Protected Sub New(ByVal fileName As String)
        ' The name is trimmed before the FileName setter runs, so Directory is derived from the
        ' trimmed path. Any exception from reading is discarded here.
        Me.FileName = fileName.Trim
        Try
            Me.ReadFile()
        Catch ex As Exception

        End Try
    End Sub
    Public Overrides Function ToString() As String
        Return FileName
    End Function
    Public Property Directory() As String
        Get
            Return m_Directory
        End Get
        Set(ByVal Value As String)
            m_Directory = Value
        End Set
    End Property

    Public Property Lines() As ArrayList
        Get
            Return m_Lines
        End Get
        Set(ByVal Value As ArrayList)
            m_Lines = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
            Me.Directory = System.IO.Path.GetDirectoryName(m_FileName)
        End Set
    End Property

    Public Overridable Sub ReadFile()
        Try
            ' A missing file yields an empty list rather than Nothing, so callers can count Lines
            ' without a null check.
            If Not System.IO.File.Exists(FileName) Then
                Me.Lines = New ArrayList
                Exit Sub
            End If
            Dim reader As New StreamReader(Me.FileName, Encoding.Default)
            ' Splitting on CRLF first keeps a Windows line ending from becoming two breaks; the
            ' later LF and CR passes then catch the lone endings. For example, "a" CRLF "b" LF "c"
            ' CR "d" gives a, b, c, d. A trailing line ending leaves a final empty entry.
            Dim brokenByCRLF As String() = Split(reader.ReadToEnd(), vbCrLf)
            Dim fileLines As New ArrayList
            Dim crLine As String
            Dim lfLine As String
            For Each crLine In brokenByCRLF
                For Each lfLine In Split(crLine, vbLf)
                    fileLines.Add(lfLine)
                Next
            Next
            Me.Lines = New ArrayList

            Dim inString As String
            Dim breakString As String
            For Each inString In fileLines
                For Each breakString In Split(inString, vbCr)
                    Me.Lines.Add(breakString)
                Next
            Next
            reader.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes the text after the last backslash, so "C:\src\Form1.vb" gives "Form1.vb"; a name with
    ''' no backslash comes back whole.
    ''' </summary>
    Public Function FileNameWithoutDirectory() As String
        Dim sol_array_in As String() = Split(Me.FileName, "\")

        Return sol_array_in(UBound(sol_array_in))
    End Function

End Class
