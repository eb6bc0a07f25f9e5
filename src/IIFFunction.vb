' Recognizes a call to IIF with exactly three arguments and renders it as a parenthesized
' conditional expression of the form (cond ? a : b). Match stores the token collection and start
' position in inherited state. ToTargetLanguage later reads that state through CallingArgument, so
' Match must succeed before conversion.
Option Strict On
Option Explicit On

Public Class IIFFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("IIF") Then Return False
            If NbrCallingArguments() <> 3 Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As System.Exception
            ' Any exception while parsing counts as no match instead of being propagated.
            Return False
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String

        ' An argument containing a parenthesis token gets an extra pair of parentheses, so ? and :
        ' bind around the whole argument.
        If CallingArgument(0).ContainsParenthesisToken Then
            result = "(" & CallingArgument(0).ToTargetLanguage & ")"
        Else
            result = CallingArgument(0).ToTargetLanguage
        End If
        result = result & " ? "

        If CallingArgument(1).ContainsParenthesisToken Then
            result = result & "(" & CallingArgument(1).ToTargetLanguage & ")"
        Else
            result = result & CallingArgument(1).ToTargetLanguage
        End If
        result = result & " : "

        If CallingArgument(2).ContainsParenthesisToken Then
            result = result & "(" & CallingArgument(2).ToTargetLanguage & ")"
        Else
            result = result & CallingArgument(2).ToTargetLanguage
        End If
        ' Wrapping the whole conditional lets it sit inside any larger expression.
        result = "(" & result & ")"

        Return result
    End Function

End Class
