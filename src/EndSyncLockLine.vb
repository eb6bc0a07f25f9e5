''' <summary>
''' Closes a SyncLock block. ClosesLine pairs it with SyncLockLine, and conversion ends the lock's
''' try block with a finally that releases the monitor.
''' </summary>
Public NotInheritable Class EndSyncLockLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SyncLockLine)
        End Get
    End Property

    ''' <summary>
    ''' Writes "}", "finally", "{", the Monitor.Exit call and "}" on separate lines, with no break
    ''' after the last. The variable name comes from the routine's SynclockCount: 1 or less gives
    ''' synclockObject, and 3 gives synclockObject3.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim str As String = "}" & vbCrLf
        str = str + "finally" & vbCrLf
        str = str + "{" & vbCrLf

        Dim synclockName As String
        synclockName = "synclockObject"
        If Me.ContainingRoutineLine.SynclockCount > 1 Then
            synclockName = synclockName & Me.ContainingRoutineLine.SynclockCount.ToString()
        End If

        str = str + "Monitor.Exit(" + synclockName + ");" + vbCrLf
        str = str + "}"

        Return str
    End Function
End Class
