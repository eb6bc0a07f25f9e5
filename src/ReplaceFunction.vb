' Recognises a three-argument Replace call whose first argument starts with a string-typed token,
' and rewrites it as a .Replace method call on that argument.
Option Explicit On
Option Strict On



Public Class ReplaceFunction
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.new()
    End Sub

    ' Replace ( String, "a", "b" )
    '   0       1       2    3    4
    Public Overrides Function Match(ByVal tc As TokenCollection, _
                                    ByVal startPos As Integer) As Boolean
        ' Any exception during matching is swallowed, and the function falls through to its
        ' default result, False.
        Try
            ' need at least 8 tokens: Replace ( a , b , c  )
            ' note: no optional parens
            Me.AllTokens = tc
            Me.StartPos = startPos

            If Not Me.IsStatementNamed("Replace") Then Return False

            If Me.NbrCallingArguments <> 3 Then Return False

            If Not Me.CallingArgument(0).Token(0).IsStringType Then Return False

            Me.ParseExpression()
            Me.ParseEndingPos()

            Return True

        Catch ex As Exception

        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s, t As String

        ' Replace(s, "a", "b") becomes s.Replace("a", "b"), with each argument in its converted
        ' form.
        s = Me.CallingArgument(0).ToTargetLanguage & _
            ".Replace(" & _
            Me.CallingArgument(1).ToTargetLanguage & ", " & _
            Me.CallingArgument(2).ToTargetLanguage & _
            ")"
        t = s
        Return t
    End Function
End Class
