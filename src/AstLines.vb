' Recognises and converts three kinds of logical line: Catch lines, Case lines of a Select block,
' and blank lines. Each class has a Shared Match that tests an UndefinedLine, usually by its first
' logical token, and a constructor that builds the typed line from it. Parse then fills the
' class's fields from the tokens, and ToTargetLanguage writes the line out. CatchLine collects the
' variable, its type and the When clause. CaseLine splits its expressions and writes either switch
' labels, with a copy of the following block under each label, or an if/else-if chain joined with
' "||" when the containing Select was changed to if statements.
Option Explicit On 
Option Strict On

Imports vbtojs2003.ModResolutionTypes
Imports vbtojs2003.ModProblemTypes

'---------------------------------------------------------------
'------------------------ Catch Line ---------------------------
'---------------------------------------------------------------
' Catch [name [As type]] [When expression]
Public NotInheritable Class CatchLine : Inherits AggregateLogicalLine

    ''' <summary>
    ''' Set by Parse only when the token after Catch is an identifier reference; stays Nothing for a
    ''' bare "Catch".
    ''' </summary>
    Private m_Name As IdentifierReferenceToken
    ''' <summary>
    ''' Set only when an As clause is present, and Parse fails when the token after As is not an
    ''' identifier reference.
    ''' </summary>
    Private m_ExceptionType As TypeNameToken
    ''' <summary>
    ''' Built from the When keyword itself up to the last logical token, so the keyword is part of
    ''' the collection.
    ''' </summary>
    Private m_WhenExpression As LogicalTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Name() As IdentifierReferenceToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Name = Value
        End Set
    End Property

    Public Property ExceptionType() As TypeNameToken
        Get
            Return m_ExceptionType
        End Get
        Set(ByVal Value As TypeNameToken)
            m_ExceptionType = Value
        End Set
    End Property

    Public Property WhenExpression() As LogicalTokenCollection
        Get
            Return m_WhenExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhenExpression = Value
        End Set
    End Property

    Public Overrides Function IsCatchLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        ' Cleared first so that parsing the line again keeps no value from an earlier parse.
        Me.ExceptionType = Nothing
        Me.Name = Nothing
        Me.WhenExpression = Nothing

        ' A bare "Catch" has only its keyword, so nothing more is read and parsing succeeds.
        If Me.LogicalTokenCount = 1 Then
            Return True
        End If

        If Me.SecondLogicalToken.IsIdentifierReferenceToken Then
            Me.Name = New IdentifierReferenceToken(Me.SecondLogicalToken)
            ' Added to the line's identifiers so that the name is resolved with the others and its
            ' references can be counted later in ToTargetLanguage.
            Me.Identifiers.Add(Me.Name)
        End If

        Dim asIndex As Integer = Me.IndexOfFirstTokenType(GetType(AsToken), 0)
        If asIndex <> -1 Then
            ' The As keyword is searched from index 0, and the token right after it is taken as
            ' the type. "Catch ex As 5" makes Parse return False.
            Dim typeToken As Token = CType(Me.Tokens.Contents(asIndex + 1), Token)
            If Not typeToken.IsIdentifierReferenceToken Then
                Return False
            End If
            Me.ExceptionType = New TypeNameToken(typeToken)
            If Me.Name IsNot Nothing Then
                ' Gives the variable's first term the exception type as its definition and marks
                ' it as resolved to an exception, so the name does not need to be resolved
                ' elsewhere.
                CType(Me.Name.Terms(0), Term).Definition = Me.ExceptionType
                CType(Me.Name.Terms(0), Term).ResolutionType = ModResolutionTypes.ResolutionType.EXCEPTION
            End If
        End If

        Dim whenIndex As Integer = Me.IndexOfFirstTokenType(GetType(WhenToken), 0)
        If whenIndex <> -1 Then
            Dim lastToken As Token = Me.LastLogicalToken
            ' Without a last logical token the When clause has no end, so the line is rejected.
            If lastToken Is Nothing Then
                Return False
            End If
            Me.WhenExpression = New LogicalTokenCollection(Me.Tokens, whenIndex, lastToken.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens never matches, so FirstLogicalToken is only read when
            ' a token exists.
            If u.LogicalTokenCount = 0 Then
                Return False
            ElseIf u.FirstLogicalToken.IsCatchToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A Catch with no variable, or with a name that is only blanks, is always written as
        ' TargetCatchWithNoArguments, whatever type it has.
        If Me.Name Is Nothing Then
            Return TargetCatchWithNoArguments
        ElseIf Me.Name.Value.Trim() = "" Then
            Return TargetCatchWithNoArguments
        End If

        Dim exceptionTypeName As String = ""
        If Me.ExceptionType IsNot Nothing Then
            exceptionTypeName = Me.ExceptionType.ToTargetLanguage("")
            ' The VB name Exception, in any letter case, becomes TargetExceptionClass. Every other
            ' type name is kept as converted.
            If exceptionTypeName.ToUpper() = "EXCEPTION" Then
                exceptionTypeName = TargetExceptionClass
            End If
        End If

        ' An unused variable is left out for C# only: "Catch ex As Exception" with no reference to
        ' ex becomes "catch (TargetExceptionClass)". Without a type the clause is "catch (ex)",
        ' and otherwise it is "catch (Type ex)".
        If Me.Name.References IsNot Nothing AndAlso Me.Name.References.ContentsCount = 0 AndAlso TargetLanguage = TargetLanguageType.CSharp Then
            Return "catch (" & exceptionTypeName & ")"
        ElseIf exceptionTypeName = "" Then
            Return "catch (" & Me.Name.ToTargetLanguage("") & ")"
        Else
            Return "catch (" & exceptionTypeName & " " & Me.Name.ToTargetLanguage("") & ")"
        End If
    End Function
End Class

'---------------------------------------------------------------
'------------------------- Case Line ---------------------------
'---------------------------------------------------------------
' A Case line of a Select block.  It is written either as switch cases, or,
' when the Select block was changed to if statements, as an if/else if statement.
Public NotInheritable Class CaseLine : Inherits NonAggregateLogicalLine

    ''' <summary>
    ''' One CaseExpression for each comma separated part of the line, filled by Parse and created on
    ''' first use by Expressions.
    ''' </summary>
    Private m_Expressions As CaseExpressionCollection
    ''' <summary>
    ''' Only stored and returned here; it is False until something sets it.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCaseLine() As Boolean
        Return True
    End Function

    Public Property HasValidTermination() As Boolean
        Get
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            m_HasValidTermination = Value
        End Set
    End Property

    Public ReadOnly Property Expressions() As CaseExpressionCollection
        Get
            If m_Expressions Is Nothing Then
                m_Expressions = New CaseExpressionCollection
            End If
            Return m_Expressions
        End Get
    End Property

    ' Splits the tokens after "Case" into expressions at each comma that is not inside parentheses.
    Protected Overrides Function Parse() As Boolean
        Dim expression As CaseExpression
        Dim lastToken As Token
        Dim parenCount As Integer

        ' A Case line needs its keyword and at least one more token.
        If Me.LogicalTokenCount < 2 Then
            Return False
        End If

        lastToken = Me.LastLogicalToken
        If lastToken Is Nothing Then
            Return False
        End If

        expression = New CaseExpression
        parenCount = 0
        Dim i As Integer
        ' Walks from the token after Case to the last logical token and tracks how deeply the
        ' parentheses nest.
        For i = Me.SecondLogicalToken.LogicalLineIndex To lastToken.LogicalLineIndex
            Dim t As Token = CType(Me.Tokens(i), Token)
            If t.IsLeftParenToken Then
                parenCount = parenCount + 1
            End If
            If t.IsRightParenToken Then
                parenCount = parenCount - 1
            End If
            ' Only a comma at depth zero ends an expression, and the comma itself is dropped.
            ' "Case 1, f(2, 3)" gives the two expressions "1" and "f(2, 3)".
            If t.IsCommaToken And parenCount = 0 Then
                Me.Expressions.Contents.Add(expression)
                expression = New CaseExpression
            Else
                expression.Add(t)
            End If
        Next
        ' The last expression has no comma after it, so it is added after the loop. "Case Else"
        ' gives one expression holding only the Else token.
        Me.Expressions.Contents.Add(expression)
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            ElseIf u.FirstLogicalToken.IsCaseToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ' Gets the lines that belong to this Case, up to the next Case of the same Select block.
    Public Function CaseBlock() As LogicalLineCollection
        Dim lines As LogicalLineCollection
        Dim l As LogicalLine
        ' Counts the Select blocks opened after this Case that are not yet closed.
        Dim nestedSelects As Integer = 0

        lines = New LogicalLineCollection
        l = Me.NextLogicalLine
        Do While l IsNot Nothing
            If l.IsSelectLine Then
                nestedSelects = nestedSelects + 1
            End If
            If l.IsEndSelectLine Then
                nestedSelects = nestedSelects - 1
                ' Falling below zero means the End Select of this Case's own Select was reached.
                If nestedSelects < 0 Then
                    Return lines
                End If
            End If
            ' A Case inside a nested Select is kept in the block. For "Case 1 / x = 1 / Select y /
            ' Case 2 / End Select / Case 3", the block holds the four lines from "x = 1" through
            ' "End Select" and stops at "Case 3".
            If l.IsCaseLine AndAlso nestedSelects = 0 Then
                Return lines
            End If
            lines.Add(l)
            l = l.NextLogicalLine
        Loop
        Return lines
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim block As String
        Dim cases() As String
        Dim sb As System.Text.StringBuilder
        Dim containingSelect As SelectLine = Me.ContainingSelectLine()

        ' When the Select was turned into if statements, the line becomes an if, else if or else
        ' instead of switch labels.
        If containingSelect.ChangedToIfStatements Then
            Return Me.ChangeToIfStatement()
        End If

        block = Me.CaseBlock().ToTargetLanguageComplete()
        sb = New System.Text.StringBuilder
        cases = Split(Me.Expressions.ToTargetLanguage(""), vbCrLf)
        Dim i As Integer
        ' Every label except the last is followed by its own copy of the block, and the last label
        ' gets no copy here. "Case 1, 2" gives "case 1:", the block, then "case 2:". With one
        ' expression the loop does not run.
        For i = 0 To UBound(cases) - 1
            Dim c As String = cases(i)
            sb.Append(c)
            sb.Append(vbCrLf)
            sb.Append(block)
            sb.Append(vbCrLf)
        Next
        sb.Append(cases(UBound(cases)))
        sb.Append(vbCrLf)
        Return sb.ToString()
    End Function

    Public Function SelectLine() As SelectLine
        Return Me.ContainingSelectLine()
    End Function

    ' Writes this Case line as an if, else if or else statement.
    Public Function ChangeToIfStatement() As String
        Dim containingSelect As SelectLine = Me.SelectLine()
        ' The Select's expression is converted once and used in the condition for every expression
        ' of the line.
        Dim selectExpression As String = CType(containingSelect.Expression, StatementTokenCollection).ToTargetLanguage("")
        Dim ifStatement As String = ""
        Dim expr As String
        Dim condition As String

        For Each expr In Split(Me.Expressions.ToTargetLanguage(""), vbCrLf)
            condition = ""
            ' Removes the five characters "case " and the final colon. "case 5:" has length 7, so
            ' Mid(expr, 6, 1) keeps "5".
            If expr Like "case *:" Then
                expr = Mid(expr, 6, expr.Length - 6)
            End If

            If expr = "default:" Then
                ' A Case Else directly after the Select produces no if statement, and anywhere
                ' else it produces "else". It replaces the statement built so far instead of being
                ' combined with it.
                If Me.PreviousSigificantLine.IsSelectLine Then
                    ifStatement = ""
                Else
                    ifStatement = "else"
                End If
            ElseIf Me.PreviousSigificantLine.IsSelectLine Then
                condition = MakeIfStatementFromCase(selectExpression, expr)
                ifStatement = Me.CombineIfStatements(ifStatement, condition)
            Else
                condition = "else " & MakeIfStatementFromCase(selectExpression, expr)
                ifStatement = Me.CombineIfStatements(ifStatement, condition)
            End If
        Next

        ifStatement = ifStatement & vbCrLf & "{"
        ' Every Case after the first closes the brace of the previous branch, giving "}", then
        ' "else if (...)", then "{".
        If Not Me.PreviousSigificantLine.IsSelectLine Then
            ifStatement = "}" & vbCrLf & ifStatement
        End If
        Return ifStatement
    End Function

    ' Joins two if statements into one whose condition is the Or of both conditions.
    Private Function CombineIfStatements(ByVal completeIfStatement As String, ByVal ifStatement As String) As String
        ' The first expression of a line has nothing to merge with yet.
        If completeIfStatement = "" Then
            Return ifStatement
        End If

        Dim completeCondition As String = ""
        Dim condition As String
        Dim isElseIf As Boolean = False

        ' Both statements must have the form "if (condition)" or "else if (condition)". Mid
        ' removes the prefix and Left removes the closing parenthesis. "if (x == 1)" and "if (x ==
        ' 2)" give "if ((x == 1) || (x == 2))".
        If completeIfStatement Like "if (*" Then
            completeCondition = Mid(completeIfStatement, 5)
            completeCondition = Left(completeCondition, completeCondition.Length - 1)
        ElseIf completeIfStatement Like "else if (*" Then
            isElseIf = True
            completeCondition = Mid(completeIfStatement, 10)
            completeCondition = Left(completeCondition, completeCondition.Length - 1)
        End If

        If ifStatement Like "if (*" Then
            condition = Mid(ifStatement, 5)
            condition = Left(condition, condition.Length - 1)
        ElseIf ifStatement Like "else if (*" Then
            isElseIf = True
            condition = Mid(ifStatement, 10)
            condition = Left(condition, condition.Length - 1)
        End If

        ' The result is an else if when either input was one.
        If isElseIf Then
            Return "else if ((" & completeCondition & ") || (" & condition & "))"
        Else
            Return "if ((" & completeCondition & ") || (" & condition & "))"
        End If
    End Function

    ' A Case line is complex when it has several expressions, or an expression of more than one token.
    Public Function IsComplexCaseLine() As Boolean
        Dim count As Integer
        ' Several comma separated expressions always count as complex.
        If Me.Expressions.ContentsCount > 1 Then
            Return True
        End If

        count = 0
        Dim t As Token
        For Each t In Me.Tokens.Contents
            ' Every token except Case, =, Is and comments is counted. "Case Is = 5" counts one and
            ' is simple, while "Case Is > 5" counts two and "Case 1 To 5" counts three, so both
            ' are complex.
            If Not t.IsCaseToken AndAlso Not t.IsEqualsToken AndAlso Not t.IsIsToken AndAlso Not t.IsCommentToken Then
                count = count + 1
            End If
        Next
        Return count > 1
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        If Me.IsComplexCaseLine Then
            ' The problem is recorded against this line with an empty detail text.
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Complex_Case, "")
        End If
    End Sub
End Class

'---------------------------------------------------------------
'------------------------ Blank Line ---------------------------
'---------------------------------------------------------------
Public NotInheritable Class BlankLine : Inherits NonAggregateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsBlankLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line matches when its text is empty after removing whitespace, or when it has no
            ' logical token at all.
            If StripWhitespace(u.Text).Length = 0 OrElse u.FirstLogicalToken Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
