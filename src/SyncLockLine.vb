'''<summary>
'''Represents a Visual Basic SyncLock line.
'''</summary>
Public NotInheritable Class SyncLockLine
    Inherits AggregateLogicalLine

    Sub New()
        MyBase.New()
    End Sub ' New

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub ' New

    ''' <summary>
    ''' A line matches only when its first logical token is the SyncLock keyword. A line with no
    ''' logical tokens never matches.
    ''' </summary>
    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsSyncLockToken Then Return True
            Return False
        End Get
    End Property ' Match

    ''' <summary>
    ''' No brace is added after this line because ToTargetLanguage already ends with the opening
    ''' brace of the try block.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property ' ShouldHaveBraceAfterLine

    '''<summary>
    '''Sets the Expression to the tokens after the SyncLock keyword.
    '''</summary>
    Protected Overrides Function Parse() As Boolean
        ' This flag is set before any check, so the file is marked as needing threading even when
        ' parsing fails.
        File.NeedsThreading = True
        Expression = Nothing
        ' The line needs the keyword plus at least one expression token. With fewer, Expression
        ' stays Nothing and False is returned.
        If LogicalTokenCount < 2 Then Return False
        Dim t As Token = LastLogicalToken
        If IsNothing(t) Then Return False
        Expression = New SyncLockTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
        Return True
    End Function 'Parse

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim retval As String
        Dim syncLockObjectName As String = "synclockObject"
        ' The count is raised on every call, so each SyncLock in a routine gets its own variable:
        ' synclockObject first, then synclockObject2, synclockObject3 and so on.
        ContainingRoutineLine().SynclockCount += 1
        If ContainingRoutineLine().SynclockCount > 1 Then
            syncLockObjectName &= ContainingRoutineLine().SynclockCount.ToString()
        End If
        retval = TargetObjectClass + " " + syncLockObjectName + " = " + Expression.ToTargetLanguage() + ";" + vbCrLf
        retval += "Monitor.Enter(" + syncLockObjectName + ");" + vbCrLf
        retval += "try" + vbCrLf
        retval += "{"
        Return retval
    End Function 'ToTargetLanguage

    '''<summary>
    '''This member is loaded from the token after SyncLock to the last token before LineEnd.
    '''</summary>
    '''<value>SyncLockTokenCollection instance representing the expression.</value>
    Private m_Expression As SyncLockTokenCollection
    Public Property Expression() As SyncLockTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As SyncLockTokenCollection)
            m_Expression = Value
        End Set
    End Property

End Class 'SyncLockLine
