''' <summary>
''' Keyword token for And, written as the bitwise &amp; on operator lines and as the logical
''' &amp;&amp; on every other line, such as an If condition.
''' </summary>
Public NotInheritable Class AndToken
    Inherits LogicalToken

    Public Overrides Function IsAndToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "And"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LogicalLine.IsOperatorLine() Then
            Return "&"
        End If
        Return "&&"
    End Function

End Class
