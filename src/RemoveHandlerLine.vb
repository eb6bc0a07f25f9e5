''' <summary>
''' Logical line for a RemoveHandler statement that is not inside a custom event. For C# it becomes
''' a -= on the event; for other targets it becomes a call of the event's remove_ accessor.
''' </summary>
Public NotInheritable Class RemoveHandlerLine
    Inherits EventHandlerLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsRemoveHandlerLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then
                    Return False
                End If
                ' A RemoveHandler token anywhere on the line is enough, unless the parent is a
                ' custom event line. A line without a parent, or any exception, gives False.
                If u.Tokens.AnyTokenIs(GetType(RemoveHandlerToken)) AndAlso _
                   Not u.Parent.IsCustomEventLine Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim handler As String
        Dim eventName As String = Me.EventNameTokens.ToTargetLanguage
        handler = Me.TargetLanguageEventHandler
        Dim s, vbt As String
        If TargetLanguage = TargetLanguageType.CSharp Then
            s = eventName & " -= " & handler & ";"
        Else
            ' The dotted event name is split so the last part gets the remove_ prefix: a.b.Click
            ' with handler h gives a.b.remove_Click(h). A single-part name gives remove_Click(h),
            ' because joining zero parts yields "".
            Dim parts() As String = Split(eventName, ".")
            s = String.Join(".", parts, 0, UBound(parts))
            If s <> "" Then
                s = s & "."
            End If
            s = s & "remove_" & parts(UBound(parts)) & "(" & handler & ");"
        End If
        vbt = s
        Return vbt
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' Every RemoveHandler line also gets a Remove_Handler problem, recorded after the base
        ' class's problems.
        InsertLineProblem(Me, ProblemTypes.Remove_Handler, "")
    End Sub
End Class
