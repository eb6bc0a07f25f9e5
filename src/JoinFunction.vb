Option Explicit On 
Option Strict On


''' <summary>
''' Summary of JoinFunction.
''' </summary>
Public Class JoinFunction
    Inherits BuiltInStatement


#Region "Join function  Pattern "

    ''' <summary>
    ''' Matches Join(array) or Join(array, separator). A separator must start with a string-typed
    ''' token or vbCrLf, and any exception during matching means no match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            ' The token collection and start position are stored first, because the parameterless
            ' helpers that follow work from this state.
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Join") Then
                Return False
            End If

            If Not (NbrCallingArguments() = 2 OrElse NbrCallingArguments() = 1) Then
                Return False
            End If

            If NbrCallingArguments() = 2 Then
                If Not (CallingArgument(1).FirstToken.IsStringType() OrElse CallingArgument(1).FirstToken.IsVbCrLfToken()) Then
                    Return False
                End If
            End If

            ParseExpression()

            ParseEndingPos()

            Return True

        Catch ' whatever problem -- no match

            Return False

        End Try
    End Function

#End Region

#Region " ToTargetLanguage "


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim separator As String

        ' With one argument the separator is the literal " ", a single space.
        If NbrCallingArguments() = 1 Then
            separator = """ """
        Else
            separator = CallingArgument(1).ToTargetLanguage()
        End If

        ' The output call takes the separator first and the array second, so Join(parts, ",")
        ' becomes string.Join(",", parts).
        Return "string.Join(" & separator & ", " & CallingArgument(0).ToTargetLanguage() & ")"
    End Function

#End Region

End Class
