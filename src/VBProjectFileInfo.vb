' Builds a summary of one project's conversion from a VBProjectFile: it records the source project
' path, the target path, one VBFileInfo per VB file and the project's non-VB file table. The line
' counts are summed over the VBFileInfo list on every call, so they always reflect the list's
' current contents. Accuracy is derived from those sums, first as formatted percent text and then
' parsed back into a number. Resolution errors from every file are merged into one list.
Option Strict On

Public NotInheritable Class VBProjectFileInfo
    Inherits VBConverterObject

    Public Sub New(ByVal projectFileName As String)
        ' Builds the VBProjectFile from the name and reuses the other constructor.
        Me.New(New VBProjectFile(projectFileName))
    End Sub

    Public Sub New(ByVal project As VBProjectFile)
        VBProjectFileName = project.FileName

        ' Plain concatenation inserts no separator between the target directory and the file name.
        TargetProjectFileName = project.TargetDirectory() & project.TargetFileName

        VBFileInfo = New ArrayList

        For Each file As VBFile In project.VbFiles.Values
            ' Each VBFileInfo is given this instance along with its file.
            VBFileInfo.Add(New VBFileInfo(file, Me))
        Next

        ' Shares the project's Hashtable reference rather than copying its entries.
        NonVBFiles = project.NonVbFiles
    End Sub

    Private m_NonVBFiles As Hashtable
    Public Property NonVBFiles() As Hashtable
        Get
            Return m_NonVBFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVBFiles = Value
        End Set
    End Property

    Private m_VBProjectFileName As String
    Public Property VBProjectFileName() As String
        Get
            Return m_VBProjectFileName
        End Get
        Set(ByVal Value As String)
            m_VBProjectFileName = Value
        End Set
    End Property

    Private m_TargetProjectFileName As String
    Public Property TargetProjectFileName() As String
        Get
            Return m_TargetProjectFileName
        End Get
        Set(ByVal Value As String)
            m_TargetProjectFileName = Value
        End Set
    End Property

    Private m_VBFileInfo As ArrayList
    Public Property VBFileInfo() As ArrayList
        Get
            Return m_VBFileInfo
        End Get
        Set(ByVal Value As ArrayList)
            m_VBFileInfo = Value
        End Set
    End Property

    Public Function NbrLines() As Integer
        Dim Answer As Integer, file As VBFileInfo

        Answer = 0

        For Each file In VBFileInfo
            Answer += file.NbrLines
        Next

        NbrLines = Answer
    End Function

    Public Function NbrTargetLines() As Integer
        Dim Answer As Integer, file As VBFileInfo

        Answer = 0

        For Each file In VBFileInfo
            Answer += file.NbrTargetLines
        Next

        NbrTargetLines = Answer
    End Function

    Public Function NbrTargetLinesInError() As Integer
        Dim Answer As Integer, file As VBFileInfo

        Answer = 0

        For Each file In VBFileInfo
            Answer += file.NbrTargetLinesInError
        Next

        NbrTargetLinesInError = Answer
    End Function

    ''' <summary>
    ''' Result is on a 0–100 scale. For example, 10 target lines with 1 in error gives "90.00%",
    ''' then "90.00", then 90.0. Any conversion failure yields 0.
    ''' </summary>
    Public Function PctAccurate() As Single
        Dim zAnswerString As String

        Try
            zAnswerString = PctAccurateString()
            zAnswerString = Replace(zAnswerString, "%", "")
            PctAccurate = CSng(zAnswerString)
        Catch e As Exception
            PctAccurate = 0.0
        End Try
    End Function

    Public Function PctAccurateString() As String
        ' With no target lines the ratio would be 0/0, which is NaN, so "0%" is returned instead.
        If NbrTargetLines() = 0 Then
            PctAccurateString = "0%"
        Else
            PctAccurateString = FormatPercent(1.0# - (NbrTargetLinesInError() / NbrTargetLines()), 2)
        End If
    End Function

    Public Function VBProjectFileNameWithoutDirectory() As String
        Dim Parts() As String
        Try
            ' Splits only on backslashes. A name without one gives a single part, which is
            ' returned whole.
            Parts = Split(VBProjectFileName, "\")
            VBProjectFileNameWithoutDirectory = Parts(UBound(Parts))
        Catch e As Exception
            VBProjectFileNameWithoutDirectory = VBProjectFileName
        End Try
    End Function

    Public Function ResolutionErrors() As ArrayList
        ' Any exception discards the errors already gathered and returns an empty list.
        Try
            Dim answer As New ArrayList

            For Each file As VBFileInfo In VBFileInfo
                answer.AddRange(file.ResolutionErrors)
            Next
            Return answer
        Catch ex As Exception
            Return New ArrayList
        End Try
    End Function
End Class
