''' <summary>
''' Recognizes AddHandler statements whose parent is not a custom event and writes them as
''' target-language event subscriptions, joining the event name tokens with the handler text from
''' the base class. Each such line is also recorded as an Add_Handler problem.
''' </summary>
Public NotInheritable Class AddHandlerLine
    Inherits EventHandlerLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsAddHandlerLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A line with no parent never matches, and any exception is reported and treated as no match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then Return False
                If u.Tokens.AnyTokenIs(GetType(AddHandlerToken)) Then
                    If Not u.Parent.IsCustomEventLine Then
                        Return True
                    End If
                End If
                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim eventNameWithNamespace As String
        Dim eventHandlerCSharp As String
        eventNameWithNamespace = Me.EventNameTokens.ToTargetLanguage("")
        eventHandlerCSharp = Me.TargetLanguageEventHandler()

        Dim s As String

        ' For event name "a.b.Click" and handler "h", C# gives "a.b.Click += h;", and otherwise
        ' the last segment is prefixed, giving "a.b.add_Click(h);".
        If TargetLanguage = TargetLanguageType.CSharp Then

            s = eventNameWithNamespace & " += " & eventHandlerCSharp & ";"

        Else

            Dim eventName As String
            Dim a() As String = Split(eventNameWithNamespace, ".")

            ' This joins every segment but the last. For a single-segment name it is empty, so no
            ' dot is added and the result is "add_Click(h);".
            eventName = String.Join(".", a, 0, UBound(a))
            If eventName <> "" Then
                eventName &= "."
            End If
            s = eventName & "add_" & _
                a(UBound(a)) & "(" & eventHandlerCSharp & ");"
        End If

        Return s

    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Add_Handler, "")
    End Sub
End Class
