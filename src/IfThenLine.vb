Option Strict On
Option Explicit On

Public NotInheritable Class IfThenLine
    Inherits AggregateLogicalLine
    Private m_Condition As LogicalTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Condition() As LogicalTokenCollection
        Get
            Return m_Condition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Condition = Value
        End Set
    End Property
    Public Overrides Function IsIfThenLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Matches any line of two or more logical tokens whose first token is If, with or without a
    ''' Then.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Dim t1, tLast As Token
            ' A lone If token never matches.
            If u.LogicalTokenCount < 2 Then Return False
            t1 = u.FirstLogicalToken
            tLast = u.LastLogicalToken
            If IsNothing(t1) Then Return False
            If t1.IsIfToken Then Return True
            If t1.IsIfToken AndAlso (tLast.IsThenToken Or Not (u.Tokens.AnyTokenIs(GetType(ThenToken)))) Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' True only when a Then exists and is not the last token, that is, when a statement follows
    ''' Then on the same line.
    ''' </summary>
    Public Function IsSimpleIfThenLine() As Boolean
        'Determine whether this Then has an If...Then or an If...Then Stmt
        'If If...Then has no Stmt, it cannot contain an ElseToken.
        Dim t As Token
        t = LastLogicalToken
        If t.IsThenToken Then Return False
        If Me.Tokens.AnyTokenIs(GetType(ThenToken)) Then Return True
        Return False
    End Function
    Protected Overrides Function Parse() As Boolean
        'Syntax checking is assumed to be performed by the compiler.
        'If there is no "Then", the compiler wouldn't allow this line
        'This means that there is a Then, thus "Then" parsing always succeeds.
        Dim st, nst As Integer 'Starting token of the If...Then; next token after the Then
        ' Cleared first so that a failed parse leaves no condition from an earlier call.
        Me.Condition = Nothing
        st = Me.Tokens.IndexOfFirstTokenType(GetType(IfToken))
        If st = -1 Then Return False
        nst = Me.Tokens.IndexOfFirstTokenType(GetType(ThenToken))
        If nst = -1 Then
            'This is a straight If...Then with no embedded Stmt
            'In this case, the "Then" keyword may not be present
            Dim t As Token = LastLogicalToken
            If IsNothing(t) Then Return False
            ' With no Then, nst points one past the last token, so the condition runs to the end
            ' of the line.
            nst = t.LogicalLineIndex + 1
        End If
        ' The condition is the tokens from st + 1 through nst - 1. For "If x > 0 Then" with If at
        ' 0 and Then at 4, that is tokens 1 to 3.
        Me.Condition = New LogicalTokenCollection(Me.Tokens, st + 1, nst - 1)
        Return True
    End Function
    ''' <summary>
    ''' Condition must have been set by Parse. The target syntax needs the condition in parentheses.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "if (" & Condition.ToTargetLanguage & ")"
    End Function

End Class
