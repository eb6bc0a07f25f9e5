''' <summary>
''' Recognises a call to Mid on a string and rewrites it as a zero-based Substring call. Match must
''' succeed first, because it stores the tokens and start position that CallingArgument reads during
''' conversion.
''' </summary>
Public Class MidFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Mid") Then Return False
            ' Mid takes a string, a one-based start and an optional length, so only two or three
            ' arguments are accepted.
            If NbrCallingArguments() <> 2 And NbrCallingArguments() <> 3 Then Return False
            ' The first token of the first argument must have string type. Any exception raised
            ' while inspecting the arguments is also treated as no match.
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") _
            As String

        Dim targetExpression As String
        Dim startArgument As CallingArgumentTokenCollection

        targetExpression = CallingArgument(0).ToTargetLanguage & ".Substring("
        startArgument = CallingArgument(1)
        ' The start position moves from one-based to zero-based. A literal start is folded, so
        ' Mid(s, 3, 2) becomes s.Substring(2, 2). A non-literal start x becomes s.Substring(x -
        ' 1).
        If startArgument.IsIntegerLiteral Then
            targetExpression &= CStr(startArgument.IntegerValue - 1)
        Else
            targetExpression = targetExpression & startArgument.ToTargetLanguage & " - 1"
        End If
        If NbrCallingArguments() = 3 Then
            targetExpression = targetExpression & ", " & CallingArgument(2).ToTargetLanguage
        End If
        targetExpression &= ")"

        Return targetExpression

    End Function

End Class
