' Represents a counted For ... To ... [Step ...] loop header: it splits the line into a loop
' control variable and start, end and optional step expressions, then rewrites it as a C-style for
' statement. Match takes every line whose second logical token is not Each, which is exactly the
' set ForEachLine.Match rejects. Parse must run before ToTargetLanguage, which reads the
' expression ranges and the inherited loop variable fields that Parse fills. Parse sets exactly
' one of LoopControlVariable and LoopControlVariableDef and clears the other.
Option Explicit On
Public NotInheritable Class ForLine
    Inherits ForLineAbstract

#Region " Class Defs "
    ''' <summary>
    ''' Parse builds these token ranges from the positions of =, To and Step; StepExpression stays
    ''' Nothing when the line has no Step clause.
    ''' </summary>
    Private m_StartExpression As NumericTokenCollection
    Private m_EndExpression As NumericTokenCollection
    Private m_StepExpression As NumericTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.SecondLogicalToken.IsEachToken() Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Property StartExpression() As NumericTokenCollection
        Get
            Return m_StartExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StartExpression = Value
        End Set
    End Property

    Public Property EndExpression() As NumericTokenCollection
        Get
            Return m_EndExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_EndExpression = Value
        End Set
    End Property

    Public Property StepExpression() As NumericTokenCollection
        Get
            Return m_StepExpression
        End Get
        Set(ByVal Value As NumericTokenCollection)
            m_StepExpression = Value
        End Set
    End Property

#End Region

    Protected Overloads Overrides Function Parse() As Boolean
        '<for>:=for
        '<for>:=for <target id>=<start expr> to <end expr>
        '<for>:=for <target id> as <type>=<start expr> to <end expr>
        '<for>:=for <target id>=<start expr> to <end expr> step <step expr>
        '<for>:=for <target id> as <type>=<start expr> to <end expr> step <step expr>

        Dim lltLastLogicalToken As Token
        Dim iEquals As Integer
        Dim iTo As Integer
        Dim iStep As Integer

        ' Six tokens is the shortest valid form, e.g. For i = 1 To 10 (For, i, =, 1, To, 10).
        If LogicalTokenCount < 6 Then
            Return False
        End If

        ' With As in third place the variable is declared here, so the definition spans the name
        ' through the type token (For i As Integer uses tokens two to four); otherwise the second
        ' token names an existing variable.
        If ThirdLogicalToken.IsAsToken() Then
            Me.LoopControlVariableDef = New VariableDefinition(Me, SecondLogicalToken.LogicalLineIndex, FourthLogicalToken.LogicalLineIndex)
            Me.LoopControlVariable = Nothing
        Else
            Me.LoopControlVariable = New IdentifierReferenceToken(SecondLogicalToken)
            Me.LoopControlVariableDef = Nothing
        End If

        ' Only the first =, To and Step tokens are located; a missing = or To fails the parse,
        ' while a missing Step (-1) later means a step of 1.
        iEquals = Me.IndexOfFirstTokenType(GetType(EqualsToken))
        If iEquals = -1 Then Return False
        iTo = Me.IndexOfFirstTokenType(GetType(ToToken))
        If iTo = -1 Then Return False
        iStep = Me.IndexOfFirstTokenType(GetType(StepToken))

        '<start expr> consists of the token succeeding the "="
        '                        and ending with token preceding the "to"
        Me.StartExpression = New NumericTokenCollection(Me.Tokens, iEquals + 1, iTo - 1)
        lltLastLogicalToken = Me.LastLogicalToken()
        If IsNothing(lltLastLogicalToken) Then Return False
        'The EndExpression consists of the tokens succeeded the "to" and preceding the "step"

        If iStep = -1 Then
            ' Without Step the end expression runs to the last logical token; with Step it stops
            ' just before Step and the rest becomes the step, e.g. For i = 0 To n Step 2 gives end
            ' n and step 2.
            Me.EndExpression = New NumericTokenCollection(Me.Tokens, iTo + 1, lltLastLogicalToken.LogicalLineIndex)
            Me.StepExpression = Nothing
        Else
            Me.EndExpression = New NumericTokenCollection(Me.Tokens, iTo + 1, iStep - 1)
            Me.StepExpression = New NumericTokenCollection(Me.Tokens, iStep + 1, lltLastLogicalToken.LogicalLineIndex)

        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Const ksFOR_OPEN_PARENS_SPACE As String = "for ("


        Const ksTEMP As String = "1"
        Const ks_SEMI_COLON_SPACE As String = "; "
        Const ks_LESS_THAN_EQUALS_SPACE As String = " <= "
        Const ks_GREATER_THAN_EQUALS_SPACE As String = " >= "
        Const ks_PLUS_EQUALS_SPACE As String = " += "

        Const ks_NEG_ONE As String = "-1"
        Const ks_MINUS_MINUS_CLOSE_PAREN As String = "--)"

        Const ks_PLUS_PLUS_CLOSE_PAREN As String = "++)"
        Const ks_CLOSE_PARENS As String = ")"


        Const ks_MINUS As String = "-"
        Const ks_MINUS_EQUALS_SPACE As String = " -= "

        Dim sb As New System.Text.StringBuilder
        Dim sStepExpressionTarget As String
        Dim bIncrementIsNegative As Boolean
        Dim sRetVal As String
        Dim sLoopControlVariable As String





        sb.Append(ksFOR_OPEN_PARENS_SPACE)

        ' Only a declared loop variable gets a type prefix, falling back to TargetObjectClass when
        ' no type was given; an existing variable is only assigned.
        If Not IsNothing(Me.LoopControlVariableDef) Then
            If IsNothing(Me.LoopControlVariableDef.Type) Then
                sb.Append(ModJSharp.TargetObjectClass)
            Else
                sb.Append(Me.LoopControlVariableDef.Type.ToTargetLanguage())
            End If
            sb.Append(" ")
        End If

        ' Defaults to the text 1, which the positive branch turns into ++.
        sStepExpressionTarget = ksTEMP
        If Not IsNothing(Me.StepExpression) Then
            sStepExpressionTarget = Me.StepExpression.ToTargetLanguage()
        End If

        ' A step rendered as "- 2" is collapsed to "-2" so the sign and numeric tests below see
        ' one token.
        If sStepExpressionTarget Like "- *" Then
            sStepExpressionTarget = ks_MINUS & Mid(sStepExpressionTarget, 3)
        End If

        bIncrementIsNegative = False

        ' Direction comes only from whether the step text starts with a minus: negative compares
        ' with >=, anything else with <=.
        If sStepExpressionTarget.Trim Like "-*" Then
            bIncrementIsNegative = True
        End If

        sLoopControlVariable = ""
        If IsNothing(Me.LoopControlVariable) Then
            sLoopControlVariable = Me.LoopControlVariableDef.Name.ToTargetLanguage
        Else
            sLoopControlVariable = Me.LoopControlVariable.ToTargetLanguage
        End If


        'The generated loop begins by assigning the start expression to
        'the loop control variable.
        'Code the loop control variable assignment
        sb.Append(sLoopControlVariable)
        sb.Append(" = ")
        sb.Append(Me.StartExpression.ToTargetLanguage())
        sb.Append(ks_SEMI_COLON_SPACE)

        ' Trace: Step -2 emits for (i = 10; i >= 1; i -= 2), Step -1 emits i--, and a non-numeric
        ' step such as -k is kept whole as i += -k.
        If bIncrementIsNegative Then

            sb.Append(sLoopControlVariable)
            sb.Append(ks_GREATER_THAN_EQUALS_SPACE)
            sb.Append(Me.EndExpression.ToTargetLanguage())
            sb.Append(ks_SEMI_COLON_SPACE)
            sb.Append(sLoopControlVariable)
            If sStepExpressionTarget = ks_NEG_ONE Then
                sb.Append(ks_MINUS_MINUS_CLOSE_PAREN)
            ElseIf Left(sStepExpressionTarget, 1) = ks_MINUS Then
                If IsNumeric(Mid(sStepExpressionTarget, 2)) Then
                    sb.Append(ks_MINUS_EQUALS_SPACE)
                    sb.Append(Mid(sStepExpressionTarget, 2))
                    sb.Append(ks_CLOSE_PARENS)
                Else
                    sb.Append(ks_PLUS_EQUALS_SPACE)
                    sb.Append(sStepExpressionTarget)
                    sb.Append(ks_CLOSE_PARENS)
                End If
            Else
                ' Reached when the step is negative but its untrimmed text does not begin with a
                ' minus, such as leading whitespace; the step is added as is.
                sb.Append(ks_PLUS_EQUALS_SPACE)
                sb.Append(sStepExpressionTarget)
                sb.Append(ks_CLOSE_PARENS)
            End If
        Else
            ' For i = 1 To 5 yields for (i = 1; i <= 5; i++), while Step 3 ends with i += 3).
            sb.Append(sLoopControlVariable)
            sb.Append(ks_LESS_THAN_EQUALS_SPACE)
            sb.Append(Me.EndExpression.ToTargetLanguage())
            sb.Append(ks_SEMI_COLON_SPACE)

            sb.Append(sLoopControlVariable)
            If sStepExpressionTarget = ksTEMP Then
                sb.Append(ks_PLUS_PLUS_CLOSE_PAREN)
            Else
                sb.Append(ks_PLUS_EQUALS_SPACE)
                sb.Append(sStepExpressionTarget)
                sb.Append(ks_CLOSE_PARENS)
            End If
        End If

        sRetVal = sb.ToString()
        Return sRetVal
    End Function

    ''' <summary>
    ''' Counted loops accept an exit line, whose kind ForLineAbstract.ExitLineType gives as
    ''' ExitForLine.
    ''' </summary>
    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
End Class
