''' <summary>
''' Translates Split(text, delimiter) with exactly two string-like arguments into a .Split call on
''' the first argument.
''' </summary>
Public Class SplitFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' AllTokens and StartPos are set first because the argument helpers read them. Any exception
    ''' means no match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("Split") Then Return False
            If NbrCallingArguments() <> 2 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            If Not CallingArgument(1).Token(0).IsStringType AndAlso Not CallingArgument(1).Token(0).IsVbCrLfToken Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim ct As CallingArgumentTokenCollection = CallingArgument(1)
        Dim param1 As String = ""
        ' A one-character literal becomes a char literal, e.g. "," becomes ',' and "\" becomes
        ' '\\'. vbCrLf becomes a call of Strings.Split, as String.Split takes only chars in .NET 1.x.
        ' Anything else passes x.ToCharArray()[0], so only the first delimiter character is used.
        If ct.ContentsCount = 1 Then
            Dim t As Token = ct.Token(0)
            If t.IsStringToken Then
                Dim stk As StringToken = DirectCast(t, StringToken)
                If stk.Value.Length = 1 Then
                    param1 = "'" & stk.Value & "'"
                    param1 = param1.Replace("\", "\\").Replace("'''", "'\''")
                End If
            ElseIf t.IsVbCrLfToken Then
                Return "Microsoft.VisualBasic.Strings.Split(" & CallingArgument(0).ToTargetLanguage & ", ""\r\n"", -1, Microsoft.VisualBasic.CompareMethod.Binary)"
            End If
        End If
        If param1 = "" Then param1 = ct.ToTargetLanguage & ".ToCharArray()[0]"
        Return CallingArgument(0).ToTargetLanguage & ".Split(" & param1 & ")"
    End Function
End Class
