' Recognises a two-argument Right call whose first argument starts with a string-typed token, and
' rewrites it with Substring so that only the last n characters are kept.
Option Explicit On
Option Strict On


Public Class RightFunction
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.new()
    End Sub

    ' Right ( String, 5 )
    Public Overrides Function Match(ByVal tc As TokenCollection, _
                                    ByVal startPos As Integer) As Boolean
        ' Exceptions while matching are swallowed, and the function returns its default, False.
        Try
            ' need at least 6 tokens: Right ( a , 5 )
            ' note: no optional parens
            Me.AllTokens = tc
            Me.StartPos = startPos

            If Not Me.IsStatementNamed("Right") Then Return False

            If Me.NbrCallingArguments <> 2 Then Return False

            If Not Me.CallingArgument(0).Token(0).IsStringType Then Return False

            Me.ParseExpression()
            Me.ParseEndingPos()

            Return True

        Catch ex As Exception

        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s, t As String
        Dim ca0, ca1 As CallingArgumentTokenCollection

        ca0 = Me.CallingArgument(0)
        ca1 = Me.CallingArgument(1)
        ' For example, Right(s, 3) becomes s.Substring(s.Length - System.Math.Min(s.Length, 3)).
        s = ca0.ToTargetLanguage & ".Substring(" & _
            ca0.ToTargetLanguage & ".Length - System.Math.Min(" & _
            ca0.ToTargetLanguage & ".Length, " & _
            ca1.ToTargetLanguage & "))"
        t = s
        Return t
    End Function
End Class
