''' <summary>
''' Tracks progress through a numbered series of tasks and reports a weighted overall fraction done
''' to the project as a PctDone conversion event. Task weights come from a text file in the
''' application startup directory, one number per line, and a default file is written if it is
''' missing. Callers start tasks in order, update the current task's fraction, then end it. Ending a
''' task records its elapsed ticks as a new weight, which SaveNewTaskWeights writes out for the next
''' run. Every start, update and end raises the event.
''' </summary>
Public NotInheritable Class ProjectPctDoneComputer
    Inherits VBConverterObject

    ''' <summary>
    ''' -1 means no task has started yet, so StartNextTask begins at task 0.
    ''' </summary>
    Private m_CurrentTaskNbr As Integer = -1

    ''' <summary>
    ''' FileName is assigned before LoadTaskWeights runs because the load reads it.
    ''' </summary>
    Public Sub New(ByVal project As VBProjectFile, Optional ByVal fileName As String = DEFAULT_FILE_NAME)
        Me.FileName = fileName
        Me.Project = project
        LoadTaskWeights()
    End Sub
    Private Const DEFAULT_FILE_NAME As String = "prjweights.txt"
    Private Property FileName() As String
    Private Property StartTime() As DateTime
    Public Property CurrentTaskNbr() As Integer
        Get
            Return m_CurrentTaskNbr
        End Get
        Set(ByVal Value As Integer)
            m_CurrentTaskNbr = Value
            ' A task number past the loaded weights adds one entry to all three lists, with a
            ' default weight of 10. Only one entry is added per assignment, so a number may exceed
            ' the last index by at most one.
            If Value > TaskWeights.Count - 1 Then
                TaskWeights.Add(10)
                TaskPctDone.Add(0)
                NewTaskWeights.Add(0)
            End If
        End Set
    End Property
    Private Property CurrentTaskStartTime() As DateTime
    Private Property TaskPctDone() As ArrayList
    Private Property TaskWeights() As ArrayList
    Private Property NewTaskWeights() As ArrayList
    Public Property Project() As VBProjectFile
#Region "Procedures"
    Private Sub LoadTaskWeights()
        TaskWeights = New ArrayList
        TaskPctDone = New ArrayList
        NewTaskWeights = New ArrayList
        Dim inf As IO.StreamReader
        Try
            inf = New IO.StreamReader(ApplicationStartupPath() + FileName)
        Catch ex As Exception
            ' If the file cannot be opened, a default file of 21 lines, each 20, is written and
            ' reopened. If that also fails, all three lists stay empty.
            Try
                Dim outf As New IO.StreamWriter(ApplicationStartupPath() + FileName)
                Dim I As Integer
                For I = 0 To 20
                    outf.WriteLine("20")
                Next
                outf.Close()
                inf = New IO.StreamReader(ApplicationStartupPath() + FileName)
            Catch ex2 As Exception
                Return
            End Try
        End Try
        Dim s As String = inf.ReadToEnd()
        inf.Close()
        ' Lines are split on CR LF. Non-numeric lines, such as the empty one after a final line
        ' break, add no task.
        Dim sarr() As String = Split(s, ControlChars.CrLf)
        For Each s In sarr
            If IsNumeric(s) Then
                TaskWeights.Add(CDbl(s))
                TaskPctDone.Add(CDbl(0))
                NewTaskWeights.Add(0)
            End If
        Next
    End Sub
#End Region
#Region "Public Methods"
    Public Sub StartTask(ByVal taskNbr As Integer)
        ' Only starting task 0 resets the overall clock used by ElapsedTime and RemainingTime.
        If taskNbr = 0 Then
            StartTime = Now
        End If
        CurrentTaskNbr = taskNbr
        ' Restarting a task resets its fraction to zero.
        TaskPctDone(CurrentTaskNbr) = CDbl(0)
        CurrentTaskStartTime = Now
        RaisePctDoneEvent()
    End Sub
    Public Function ElapsedTime() As TimeSpan
        Return New TimeSpan(Now.Ticks - StartTime.Ticks)
    End Function
    Public Function RemainingTime() As TimeSpan
        Dim pctDone As Double = ComputePctDone()
        Dim remaining As TimeSpan
        ' Zero progress gives a zero span rather than a division by zero.
        If pctDone = CDbl(0) Then
            remaining = New TimeSpan
        Else
            ' The time left is extrapolated from the time spent. With 60 seconds gone and 0.25
            ' done, remaining is 60 × 0.75 / 0.25 = 180 seconds.
            Dim ticks As Long = (Now.Ticks - StartTime.Ticks) * (1.0# - pctDone) / pctDone
            remaining = New TimeSpan(ticks)
        End If
        Return remaining
    End Function
    Public Sub StartNextTask()
        StartTask(CurrentTaskNbr + 1)
    End Sub
    Public Sub StartFirstTask()
        StartTask(0)
    End Sub
    Public Sub EndTask()
        ' The measured duration in ticks becomes the task's new weight. It affects progress only
        ' after SaveNewTaskWeights writes it and a later run loads it.
        NewTaskWeights(CurrentTaskNbr) = Now.Ticks - CurrentTaskStartTime.Ticks
        TaskPctDone(CurrentTaskNbr) = CDbl(1)
        RaisePctDoneEvent()
    End Sub
    Private Sub RaisePctDoneEvent()
        If IsNothing(Project) Then Return
        ' Sends the fraction as the value and a percentage message; for example, 0.5 gives "50 %
        ' Done".
        Project.RaiseConversionEvent(ConversionEventType.PctDone, ComputePctDone, Nothing, CStr(ComputePctDone() * 100) & " % Done")
    End Sub
    Public Sub SetCurrentTaskPctDone(ByVal pctDone As Double)
        TaskPctDone(CurrentTaskNbr) = pctDone
        RaisePctDoneEvent()
    End Sub
    Public Sub SetCurrentTaskPctDone(ByVal current As Integer, ByVal total As Integer)
        ' A zero total counts as complete. Otherwise, for example, 3 of 12 gives 0.25.
        TaskPctDone(CurrentTaskNbr) = If(total = 0, CDbl(1), CDbl(current) / total)
        RaisePctDoneEvent()
    End Sub
#End Region
    Private Function ComputePctDone() As Double
        Dim done As Double = 0, exp As Double = 0, pctDone As Double
        For i As Integer = 0 To TaskWeights.Count - 1
            pctDone = CDbl(TaskPctDone(i))
            ' Each fraction is clamped to the range 0 to 1, so no task counts for more than its
            ' own weight.
            If pctDone < 0.0# Then pctDone = 0 Else If pctDone > 1 Then pctDone = 1
            done = done + TaskWeights(i) * pctDone
            exp = exp + TaskWeights(i)
        Next
        ' Weights 20, 20 and 10 with fractions 1, 0.5 and 0 give (20 + 10) / 50 = 0.6. With no
        ' weights loaded, this is Double 0 / 0, which yields NaN rather than throwing.
        Return done / exp
    End Function
    Public Sub SaveNewTaskWeights()
        ' Any failure while writing is ignored.
        Try
            Dim outf As New IO.StreamWriter(ApplicationStartupPath() + FileName)
            ' Only tasks up to the current one are written, so tasks never reached drop out of the
            ' file. A task that was started but not ended is written as 0.
            For i As Integer = 0 To CurrentTaskNbr
                outf.WriteLine(NewTaskWeights(i).ToString())
            Next
            outf.Close()
        Catch
        End Try
    End Sub
End Class
