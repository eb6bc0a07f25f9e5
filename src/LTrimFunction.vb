''' <summary>
''' Recognizes a one-argument LTrim call on a string and rewrites it as a TrimStart call. Match
''' stores the tokens and start position in inherited state that ToTargetLanguage later reads
''' through CallingArgument, so Match must succeed first.
''' </summary>
Public Class LTrimFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            ' The helper calls below read these inherited fields, so they must be set first.
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("LTrim") Then Return False
            ' Only the single-argument form whose first token is string-typed matches. An
            ' exception while parsing means no match.
            If NbrCallingArguments() <> 1 Then Return False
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
        ' Only spaces are trimmed: an argument translating to s becomes s.TrimStart("
        ' ".ToCharArray()), so leading tabs stay in place.
        targetExpression = CallingArgument(0).ToTargetLanguage & ".TrimStart("" "".ToCharArray())"
        Return targetExpression

    End Function

End Class
