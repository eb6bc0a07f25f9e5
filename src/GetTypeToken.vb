''' <summary>
''' Built-in function token for GetType, rendered as "typeof". FixParensInArgument marks the
''' parentheses inside its argument as array parentheses.
''' </summary>
Public NotInheritable Class GetTypeToken
    Inherits BuiltInFunctionToken

    Public Sub New()
    End Sub
    Public Overrides Function IsGetTypeToken() As Boolean
        Return True
    End Function
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "GetType"
        End Get
    End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "typeof"
    End Function
    Public Sub FixParensInArgument()
        Dim t As Token = NextLogicalToken
        If t.IsLeftParenToken Then
            Dim r As RightParenToken
            r = CType(t, LeftParenToken).MatchingRightParenToken
            If Not r Is Nothing Then
                t = t.NextLogicalToken
                ' Visits every token strictly between the opening paren and its matching close by
                ' logical index, so nested parens are flagged too. Nothing changes when no left
                ' paren follows or it has no match.
                While t.LogicalLineIndex < r.LogicalLineIndex
                    If t.IsParenthesisToken Then
                        CType(t, ParenthesisToken).ForArray = True
                    End If
                    t = t.NextLogicalToken
                End While
            End If
        End If
    End Sub


End Class
