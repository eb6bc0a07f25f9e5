Option Strict On
Option Explicit On

''' <summary>
''' Summary of LCaseFunction.
''' </summary>
Public Class LCaseFunction
    Inherits BuiltInStatement


#Region "LCase function  Pattern "

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try

            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("LCase") Then
                Return False
            End If

            ' Only a call with exactly one string argument matches. Any exception while checking
            ' also means no match.
            If Not HasOneStringArgument() Then
                Return False
            End If

            ParseExpression()

            ParseEndingPos()

            Return True

        Catch ' whatever problem -- no match

            Return False

        End Try

    End Function

#End Region

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' LCase(s) becomes "s.ToLower()", with the call appended to the rendered argument
        ' expression.
        Return Expression.ToTargetLanguage & ".ToLower()"

    End Function

End Class
