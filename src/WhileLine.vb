''' <summary>
''' Represents a loop header line in one of three forms, While, Do While or Do Until, and emits it
''' as a C# while header. Match decides from the first one or two logical tokens whether an
''' undefined line is such a header. Parse then cuts the condition out of the tokens and notes
''' whether it came from Until. ToTargetLanguage negates the condition in that case, so every form
''' becomes while.
''' </summary>
Public NotInheritable Class WhileLine
    Inherits AggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsWhileLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True only when Parse found Until and no While, so the emitted condition has to be negated.
    ''' </summary>
    Private m_DoOppositeCondition As Boolean
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            ' A bare While qualifies with one token; the Do forms need at least two tokens, which
            ' is checked next.
            If u.FirstLogicalToken.IsWhileToken() Then Return True
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.FirstLogicalToken.IsDoToken() Then
                If u.SecondLogicalToken.IsWhileToken OrElse u.SecondLogicalToken.IsUntilToken Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Private m_WhileCondition As LogicalTokenCollection
    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhileCondition = Value
        End Set
    End Property


    Protected Overrides Function Parse() As Boolean
        WhileCondition = Nothing
        m_DoOppositeCondition = False
        ' While is searched for first, so it wins over Until if a line holds both. The condition
        ' runs from the token after the keyword through the last logical token.
        Dim whileIndex As Integer = Tokens.IndexOfFirstTokenType(GetType(WhileToken), 0)
        If whileIndex <> NO_INDEX Then
            Dim lastValueTokenOfCondition As Token = LastLogicalToken()
            ' Without a last logical token there is no condition to cut, so parsing fails.
            If IsNothing(lastValueTokenOfCondition) Then Return False
            WhileCondition = New LogicalTokenCollection(CType(Tokens, TokenCollection), whileIndex + 1, lastValueTokenOfCondition.LogicalLineIndex)
        Else
            Dim untilIndex As Integer = Tokens.IndexOfFirstTokenType(GetType(UntilToken), 0)
            If untilIndex <> NO_INDEX Then
                Dim lastValueTokenOfCondition As Token = LastLogicalToken()
                If IsNothing(lastValueTokenOfCondition) Then Return False
                WhileCondition = New LogicalTokenCollection(CType(Tokens, TokenCollection), untilIndex + 1, lastValueTokenOfCondition.LogicalLineIndex)
                m_DoOppositeCondition = True
            End If
        End If
        ' A line with neither keyword still parses successfully and leaves WhileCondition as
        ' Nothing.
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If m_DoOppositeCondition Then
            ' A one-token condition is negated directly, e.g. Do Until done gives while (!done);
            ' longer conditions get an extra pair of parentheses so the ! covers the whole
            ' expression.
            If WhileCondition.ContentsCount = 1 Then
                Return "while (!" & WhileCondition.ToTargetLanguage & ")"
            Else
                Return "while (!(" & WhileCondition.ToTargetLanguage & "))"
            End If
        End If
        Return "while (" & WhileCondition.ToTargetLanguage & ")"
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Tells callers which exit statement leaves this loop.
    ''' </summary>
    Public Overrides Function ExitLineType() As Type
        Return GetType(ExitWhileLine)
    End Function
End Class
