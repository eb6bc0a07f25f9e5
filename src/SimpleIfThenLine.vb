''' <summary>
''' Single-line If statement. Only the condition belongs to this line; the body and any Else part
''' are taken from the logical lines that follow it.
''' </summary>
Public NotInheritable Class SimpleIfThenLine
    Inherits NonAggregateLogicalLine

    Private m_ContainsElse As Boolean
    Private m_IfExpression As LogicalTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overrides Function IsSimpleIfThenLine() As Boolean
        Return True
    End Function

    Public Property ContainsElse() As Boolean
        Get
            ContainsElse = m_ContainsElse
        End Get
        Set(ByVal Value As Boolean)
            m_ContainsElse = Value
        End Set
    End Property

    Public Property IfExpression() As LogicalTokenCollection
        Get
            IfExpression = m_IfExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_IfExpression = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches a line that starts with If and does not end with Then. A line ending in Then opens a
    ''' block If instead.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Dim t1 As Token
            Dim t2 As Token

            ' If the first Token of the logical line is If and the last Token on the logical
            ' line is not Then then we have a single-line If statement.
            ' Note that we are not special-casing the GoTo that could be on the same
            ' line as a single-line If statement.

            If u.LogicalTokenCount = 0 Then Return False
            t1 = u.FirstLogicalToken
            t2 = u.LastLogicalToken
            If IsNothing(t1) OrElse IsNothing(t2) Then Return False
            If Not t1.IsIfToken Then Return False
            If t2.IsThenToken Then Return False
            Return True
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        Dim elsePos As Integer
        Dim ifPos As Integer
        Dim thenPos As Integer
        Dim endParsingPos As Integer
        Dim lastToken As Token

        ' <If 1> <Condition Tokens> <Then 2> ... <Else 3> ... <New Line 5>
        ' [<New Line 4>] 
        ' OR
        ' <If 1> <Condition Tokens> <Then 2> ... [<New Line 4>]

        ' In general, except for Else, devolve everything to the underlying (true) type.

        IfExpression = Nothing
        ' The index lookup gives -1 when no token of that type exists, so a line with no If or no
        ' Then fails to parse.
        ifPos = Me(GetType(IfToken), 0)
        If ifPos = -1 Then Return False
        thenPos = Me(GetType(ThenToken), 0)
        If thenPos = -1 Then Return False

        ' Create the expression and then parse it in isolation from the rest of
        ' the line.

        IfExpression = New LogicalTokenCollection(Tokens, ifPos + 1, thenPos - 1)
        elsePos = Me(GetType(ElseToken), 0)
        lastToken = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        ' ContainsElse decides how many following logical lines ToTargetLanguage pulls in.
        If elsePos = -1 Then
            ContainsElse = False
            endParsingPos = lastToken.LogicalLineIndex
        Else
            ContainsElse = True
            endParsingPos = elsePos - 1
        End If
        Return True

    End Function
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim s As String

        ' The body is the next logical line. With Else, the two lines after that are appended as
        ' well. Those lines must exist, or the chained NextLogicalLine calls raise a
        ' NullReferenceException.
        s = "if (" & IfExpression.ToTargetLanguage("") & ") " & vbCrLf & _
            NextLogicalLine.ToTargetLanguage("")
        If ContainsElse Then
            s = s & vbCrLf & NextLogicalLine.NextLogicalLine.ToTargetLanguage("")
            s = s & vbCrLf & NextLogicalLine.NextLogicalLine.NextLogicalLine.ToTargetLanguage("")
        End If
        Return s
    End Function
End Class
