''' <summary>
''' Parses a RaiseEvent statement into an event name and an optional argument list. It renders the
''' statement as a null-guarded call on a field named after the event with an "Event" suffix. Lines
''' inside a custom event block are not matched. C# calls the field directly, while other targets
''' call it through Invoke. Every parsed line also records a Raise_Event problem.
''' </summary>
Public NotInheritable Class RaiseEventLine
    Inherits NonAggregateLogicalLine

    '::= "RaiseEvent" <IdentifierToken> [ <Arguments> ]

    '-----------------------------
    '--- member variables
    '-----------------------------
    Public Property Arguments() As ArgumentCollection

    Public Property EventName() As IdentifierReferenceToken

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line without a parent or tokens cannot match, and a RaiseEvent inside a custom
            ' event line is left to other handling.
            If u.Parent Is Nothing OrElse u.Tokens Is Nothing Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(RaiseEventToken)) AndAlso
                Not u.Parent.IsCustomEventLine Then
                Return True
            End If
            Return False
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        'ex: RaiseEvent Saved(Me, e)
        'ex: RaiseEvent saved(Me, e)
        'ex: RaiseEvent saved( _
        '       Me, _
        '       e)
        '
        '::= "RaiseEvent" <IdentifierReferenceToken> [ <Arguments> ]

        Dim leftParenIndex As Integer
        Dim rightParenIndex As Integer

        ' The keyword and event name are both required, and the event name is taken as the second
        ' token.
        If Me.LogicalTokenCount < 2 Then
            Return False
        End If

        Me.EventName = New IdentifierReferenceToken(Me.SecondLogicalToken)
        Me.Arguments = Nothing
        ' The lookup gives -1 when there is no left parenthesis, which means no arguments, so
        ' Arguments stays Nothing.
        leftParenIndex = Me(GetType(LeftParenToken))
        If leftParenIndex = -1 Then
            Return True
        End If

        ' The last right parenthesis is used so that nested calls stay inside the arguments. For
        ' example, "RaiseEvent Saved(a, f(x))" spans from the first "(" to the final ")".
        rightParenIndex = Me.IndexOfLastTokenType(GetType(RightParenToken))
        If rightParenIndex = -1 Then
            Return False
        End If

        ' Empty parentheses, as in "Saved()", leave Arguments as Nothing.
        If leftParenIndex = rightParenIndex - 1 Then
            Return True
        End If

        Me.Arguments = New ArgumentCollection(Me.Tokens, leftParenIndex + 1, rightParenIndex - 1)
        Return True
    End Function

    '---------------------------------------
    '--- conversion
    '---------------------------------------
    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim argumentText As String = ""
        If Not IsNothing(Me.Arguments) Then
            argumentText = Me.Arguments.ToTargetLanguage()
        End If
        ' For event Saved with argument text "a, b", C# produces "if (SavedEvent != null)"
        ' followed on the next line by "SavedEvent(a, b);".
        Dim eventFieldName As String = Me.EventName.ToTargetLanguage() + "Event"
        Dim code As String
        code = "if (" + eventFieldName + " != null)"
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            code = code + vbCrLf + eventFieldName + "(" + argumentText + ");"
        Else
            code = code + vbCrLf + eventFieldName + ".Invoke(" + argumentText + ");"
        End If
        Return code
    End Function

    '---------------------------------------
    '--- code problems
    '---------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        InsertLineProblem(Me, ProblemTypes.Raise_Event, "")
    End Sub

End Class
