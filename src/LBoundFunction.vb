Option Explicit On 
Option Strict On

''' <summary>
''' Summary of LBoundFunction.
''' </summary>
Public Class LBoundFunction
    Inherits BuiltInStatement


#Region "LBound function  Pattern "

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try

            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("LBound") Then
                Return False
            End If

            ' Accepts LBound(a), or LBound(a, 1) when the second argument renders exactly as "1".
            ' Other dimensions or argument counts do not match, and any exception means no match.
            If NbrCallingArguments() = 2 Then
                If CallingArgument(1).ToTargetLanguage() <> "1" Then
                    Return False

                End If
            ElseIf NbrCallingArguments() <> 1 Then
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

        ' Every matched call becomes the constant "0", and the array expression is not emitted.
        Return "0"

    End Function

End Class
