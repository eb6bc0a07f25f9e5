''' <summary>
''' Handles an Erase statement. Parse splits the arguments at commas into one TokenCollection per
''' array, and ToTargetLanguage sets each one to null on its own line. The line also records an
''' Erase_Statement problem.
''' </summary>
Public NotInheritable Class EraseLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Private m_ArraysToErase As ArrayList
    Public Property ArraysToErase() As ArrayList
        Get
            ' Created on first read, so this never returns Nothing unless Nothing was assigned.
            If IsNothing(m_ArraysToErase) Then m_ArraysToErase = New ArrayList()
            Return m_ArraysToErase
        End Get
        Set(ByVal Value As ArrayList)
            m_ArraysToErase = Value
        End Set
    End Property
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsEraseToken Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' At least one token is needed after Erase. Each comma closes the current range, and the final
    ''' range runs to the last logical token; "Erase a, b" yields the ranges [a] and [b].
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        If LogicalTokenCount < 2 Then Return False
        Dim firstIndex As Integer = Me.SecondLogicalToken.LogicalLineIndex
        Dim i As Integer
        Dim t As Token
        For i = Me.SecondLogicalToken.LogicalLineIndex To Me.LastLogicalToken.LogicalLineIndex
            t = CType(Me.Tokens.Item(i), Token)
            If t.IsCommaToken Then
                ArraysToErase.Add(New TokenCollection(Me.Tokens, firstIndex, i - 1))
                firstIndex = i + 1
            End If
        Next
        ArraysToErase.Add(New TokenCollection(Me.Tokens, firstIndex, Me.LastLogicalToken.LogicalLineIndex))
        Return True
    End Function
    ''' <summary>
    ''' "Erase a, b" becomes "a = null;" and "b = null;" joined by CRLF, with no break after the
    ''' last.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer = 0
        Dim tc As TokenCollection
        For Each tc In Me.ArraysToErase
            i = i + 1
            If i > 1 Then
                sb.Append(vbCrLf)
            End If
            sb.Append(tc.ToTargetLanguage(""))
            sb.Append(" = null;")
        Next
        Return sb.ToString()

    End Function
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        Call InsertLineProblem(Me, ProblemTypes.Erase_Statement, "")
    End Sub

End Class
