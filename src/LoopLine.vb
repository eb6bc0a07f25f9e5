''' <summary>
''' Represents the closing Loop line of a Do or While block and renders it as the end of a do-while
''' loop in the target language. Parse takes an optional condition from the tokens after a While or
''' Until keyword on this line. ToTargetLanguage then builds the loop test from that condition, or
''' from the Until condition on the starting Do line, or falls back to true. A block opened by a
''' While line is closed with a bare brace instead.
''' </summary>
Public NotInheritable Class LoopLine
    Inherits AggregateClosureLine
    ''' <summary>
    ''' Filled by Parse when the line contains While. It takes priority over m_UntilCondition in
    ''' ToTargetLanguage.
    ''' </summary>
    Private m_WhileCondition As LogicalTokenCollection
    Private m_UntilCondition As LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(DoLine)
        End Get
    End Property

    Public Overrides ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return GetType(WhileLine)
        End Get
    End Property

    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_WhileCondition = value
        End Set
    End Property

    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_UntilCondition = value
        End Set
    End Property

    ''' <summary>
    ''' A line qualifies when its first logical token is the Loop keyword. Lines with no logical
    ''' tokens are rejected before FirstLogicalToken is read.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsLoopToken Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function IsLoopLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean

        Dim whileIndex As Integer
        Dim untilIndex As Integer
        Dim endLlt As Token
        UntilCondition = Nothing
        whileIndex = Me.IndexOfFirstTokenType(GetType(WhileToken))
        endLlt = Me.LastLogicalToken
        ' Without a last logical token there is no end index for a condition slice, so parsing
        ' fails.
        If IsNothing(endLlt) Then Return False
        If whileIndex <> -1 Then
            ' The condition runs from the token after While to the last logical token. Because
            ' this branch returns at once, Until is looked for only when there is no While token.
            WhileCondition = New LogicalTokenCollection(Me.Tokens, whileIndex + 1, _
                    endLlt.LogicalLineIndex)
            Return True
        End If
        untilIndex = Me.IndexOfFirstTokenType(GetType(UntilToken))
        If untilIndex <> -1 Then
            UntilCondition = New LogicalTokenCollection(Me.Tokens, untilIndex + 1, _
                    endLlt.LogicalLineIndex)
        End If
        Return True

    End Function

    ''' <summary>
    ''' An Until condition is negated. A single token such as done becomes !done, while a
    ''' multi-token condition such as x &gt; 5 is wrapped as !(x &gt; 5) so the negation covers the
    ''' whole expression.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") _
            As String
        Dim targetExpression As String
        Dim doLine As DoLine

        targetExpression = ""
        If Not IsNothing(WhileCondition) Then
            targetExpression = WhileCondition.ToTargetLanguage
        ElseIf Not IsNothing(UntilCondition) Then
            If UntilCondition.ContentsCount = 1 Then
                targetExpression = "!" & UntilCondition.ToTargetLanguage
            Else
                targetExpression = "!(" & UntilCondition.ToTargetLanguage & ")"
            End If
        ElseIf IsNothing(StartingLine) Then
            targetExpression = "true"
        ElseIf StartingLine.IsDoLine() Then
            doLine = CType(StartingLine, DoLine)
            If Not IsNothing(doLine.UntilCondition) Then
                If doLine.UntilCondition.ContentsCount = 1 Then
                    targetExpression = "!" & doLine.UntilCondition.ToTargetLanguage
                Else
                    targetExpression = "!(" & doLine.UntilCondition.ToTargetLanguage & ")"
                End If
            Else
                targetExpression = "true"
            End If
        ElseIf StartingLine.IsWhileLine() Then
            ' A block started by a While line ends with only a closing brace and no trailing while
            ' clause.
            Return "}"
        End If
        Return "} while (" & targetExpression & ");"

    End Function

End Class
