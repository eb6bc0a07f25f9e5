' Logical line for a Return statement. Parse keeps everything after the Return keyword as the
' expression. The output is a return statement with that expression, or with returnValue when a
' bare Return sits in a function that generates a return variable.
Option Explicit On
Option Strict On


Public NotInheritable Class ReturnLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    ''' <summary>
    ''' A Return counts as a valid way to end a case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Private m_Expression As ReturnTokenCollection
    Public Property Expression() As ReturnTokenCollection
        Get
            Return Me.m_Expression
        End Get
        Set(ByVal Value As ReturnTokenCollection)
            Me.m_Expression = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsReturnToken Then Return True
            Return False
        End Get
    End Property


    Protected Overrides Function Parse() As Boolean
        ' Cleared first, so that parsing a bare Return leaves no earlier expression behind.
        Me.Expression = Nothing
        Dim lastToken As Token
        ' the smallest acceptable line is the return token
        If Me.LogicalTokenCount < 2 Then
            Return True
        End If
        lastToken = Me.LastLogicalToken
        If IsNothing(lastToken) Then Return False
        ' The expression runs from the second logical token to the last, so Return a + b keeps a +
        ' b.
        Me.Expression = New ReturnTokenCollection(Me.Tokens, _
                                                  Me.SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
        Return True
    End Function
    Public Overrides Function IsReturnLine() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        Dim vbt As String
        Dim ral As RoutineLineAbstract
        Dim fnl As FunctionLine
        If Not IsNothing(Me.Expression) Then
            s = " " & Me.Expression.ToTargetLanguage
        Else
            ' A bare Return outside a function, or in a function without a generated return
            ' variable, becomes a plain return;.
            ral = Me.ContainingRoutineLine
            If ral.IsFunctionLine Then
                fnl = CType(ral, FunctionLine)
                If fnl.GenerateReturnVariable Then
                    s = " returnValue"
                End If
            End If
        End If
        vbt = "return" & s & ";"
        ToTargetLanguage = vbt
    End Function
End Class
