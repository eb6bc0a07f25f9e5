' Logical line for a statement that calls a routine, with or without the Call keyword. Match
' accepts a Call keyword or any line starting with an identifier reference. Parse keeps the call,
' minus any Call keyword, as Expression, and ToTargetLanguage turns it into a target-language
' statement. Calls whose first expression token ends in the term New get special handling. They
' are dropped when the class has variable initialization text, rewritten as super or this calls
' for J#, or skipped as the first statement of a C# constructor.
Option Explicit On
Option Strict On


Public NotInheritable Class RoutineCallLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' This is a copy constructor which takes a previously defined
    ''' ordinary VB code line which has been identied as belong to
    ''' this logical line type and returns an instance of this class.
    ''' </summary>
    ''' <param name="ul">A logical line identified as this class of logical line.</param>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsRoutineCallLine() As Boolean
        Return True
    End Function
    Private m_Expression As StatementTokenCollection
    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Dim ft As Token
            Dim lt As Token

            If u.LogicalTokenCount < 1 Then Return False
            ft = u.FirstLogicalToken
            If IsNothing(ft) Then Return False

            If ft.IsCallToken Then Return True

            ' The single-identifier check and the identifier-paren check are both covered by the
            ' final identifier check below, so in effect any line starting with an identifier
            ' reference matches.
            If u.LogicalTokenCount = 1 Then
                If ft.IsIdentifierReferenceToken Then Return True
            End If

            If u.LogicalTokenCount >= 3 Then
                Dim st As Token
                st = u.SecondLogicalToken
                lt = u.LastLogicalToken
                If (Not IsNothing(st)) AndAlso _
                   (Not IsNothing(lt)) Then
                    If ft.IsIdentifierReferenceToken AndAlso _
                       st.IsLeftParenToken AndAlso _
                       lt.IsRightParenToken Then
                        Return True
                    End If
                End If
            End If

            If ft.IsIdentifierReferenceToken Then Return True

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Dim ft As Token
        Dim lt As Token
        Dim st As Token

        ft = Me.FirstLogicalToken
        If IsNothing(ft) Then Return False
        lt = Me.LastLogicalToken
        If IsNothing(lt) Then Return False

        ' if first token is a Call, then the routine call starts with the
        ' second token, otherwise the entire line is the routine call
        If ft.IsCallToken Then
            st = Me.SecondLogicalToken
            If IsNothing(st) Then Return False
            Me.Expression = New StatementTokenCollection(Me.Tokens, st.LogicalLineIndex, lt.LogicalLineIndex)
        Else
            Me.Expression = New StatementTokenCollection(Me.Tokens, ft.LogicalLineIndex, lt.LogicalLineIndex)
        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        Dim csl As ClassLine
        Try
            ' A constructor call becomes an empty string when the containing class has non-blank
            ' class variable initialization text.
            If Me.IsConstructorCall Then
                csl = Me.ContainingClassLine
                If Not csl Is Nothing Then
                    If csl.ClassVariableInitializationToTargetLanguage.Trim.Length > 0 Then
                        Return ""
                    End If
                End If
            End If
            If TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso Me.IsConstructorCall Then
                If Me.RoutineName.ToUpper = "MYBASE.NEW" Then
                    ' The expression is sliced from index 1 to ContentsCount - 1, which drops the
                    ' routine name token. RemoveRedundantParenthesis then tidies the parentheses
                    ' of the resulting super(...) text.
                    s = "super(" & New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                    s = RemoveRedundantParenthesis(s)
                    Return s
                ElseIf Me.RoutineName.ToUpper = "ME.NEW" OrElse _
                       Me.RoutineName.ToUpper = "MYCLASS.NEW" Then
                    If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                        csl = ContainingClassLine()
                        If Not csl Is Nothing Then
                            s = "this." & csl.Name.ToTargetLanguage & "(" & _
                                New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                            Return s
                        End If
                    Else
                        ' Me.New and MyClass.New become a this(...) call, using the same argument
                        ' slice.
                        s = "this(" & New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                        Return s
                    End If
                End If
            End If

            ' A call written without parentheses, such as Foo a, b, is wrapped as Foo (a, b);
            ' using the raw VB text of the first token. A single-token call goes to the else
            ' branch, because this test needs at least two tokens.
            If Me.LogicalTokenCount >= 2 AndAlso _
               Me.FirstLogicalToken.IsIdentifierReferenceToken AndAlso _
               (Not Me.SecondLogicalToken.IsLeftParenToken) Then
                ' this is a VB routine call w/o arguments
                s = Me.FirstLogicalToken.Value & " (" & _
                    New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
            Else
                s = Me.Expression.ToTargetLanguage.Trim
                ' if it ends in a right bracket, convert it to an left/right paren
                If Right(s, 1) = "]" Then
                    ' The bracket index is zero-based and Mid is one-based, hence the + 1. In
                    ' "Foo[1, 2]" the last index is 8 and the "[" is at index 3, so Mid positions
                    ' 4 and 9 become parens, giving Foo(1, 2);.
                    Dim matchingLeft As Integer
                    matchingLeft = FindMatchingLeftBracket(s, s.Length - 1)
                    Mid(s, matchingLeft + 1, 1) = "("
                    Mid(s, s.Length, 1) = ")"
                    s = s & ";"
                Else
                    s = s & ";"
                End If
            End If
            ' In VS2005 projects, an InitializeComponent call inside a constructor also gets the
            ' default instance initialization appended when the class needs a default instance.
            If Project.IsVS2005 AndAlso _
               Me.Expression.Token(0).Value.ToUpper = "INITIALIZECOMPONENT" AndAlso _
               ContainingRoutineLine.IsConstructorLine Then
                csl = ContainingClassLine()
                If csl.NeedsDefaultInstance Then
                    s = s & DefaultInstanceInitialization()
                End If
            End If
            Return s
        Catch ex As Exception
            ' On an exception, the text built so far is returned; it is empty if the failure came
            ' before s was assigned.
            HandleException(ex)
            Return s
        End Try
    End Function

    Public Function IsConstructorCall() As Boolean
        Try
            ' The first expression token must be an IdentifierToken. Any failure, including a
            ' Nothing expression or another token type, gives False. The upper-cased comparison
            ' makes the test case-insensitive.
            If CType(Me.Expression.FirstToken, IdentifierToken).LastTerm.Term.ToUpper = "NEW" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsFirstStatementInConstructor() As Boolean
        Dim ral As RoutineLineAbstract
        ral = ContainingRoutineLine()
        If IsNothing(ral) Then Return False
        If Not ral.IsConstructorLine Then Return False
        ' True only when this line is the constructor's next significant line, that is, its first
        ' statement.
        If ral.NextSigificantLine Is Me Then Return True
        Return False
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' In C#, a constructor call that opens a constructor is not converted as a statement.
            If TargetLanguage = TargetLanguageType.CSharp AndAlso _
               Me.IsFirstStatementInConstructor() AndAlso _
               Me.IsConstructorCall Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public Function RoutineName() As String
        Dim r As String

        ' Returns the first token's raw VB text. The comparisons with "MYBASE.NEW" and similar
        ' names can match only when that token holds the whole dotted name.
        r = Me.Expression.FirstToken.Value
        Return r
    End Function
End Class
