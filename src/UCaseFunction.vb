' Recognizes a UCase call with one string argument and emits the argument's target-language text
' followed by ".ToUpper()". Match must succeed first, because it parses the Expression that
' ToTargetLanguage reads.
Option Explicit On 

Public Class UCaseFunction : Inherits BuiltInStatement

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            Me.AllTokens = tc
            Me.StartPos = startPos

            If Not Me.IsStatementNamed("UCase") Then
                Return False
            End If

            If Not Me.HasOneStringArgument Then
                Return False
            End If

            Me.ParseExpression()
            Me.ParseEndingPos()
            Return True
        Catch
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = Me.Expression.ToTargetLanguage & ".ToUpper()"
        Return s
    End Function

End Class
