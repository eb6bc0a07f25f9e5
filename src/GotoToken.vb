''' <summary>
''' Keyword token for GoTo, rendered as lowercase "goto". GotoLine.Match looks for it as a line's
''' first token.
''' </summary>
Public NotInheritable Class GotoToken
    Inherits KeywordToken

    Public Sub New()

    End Sub
    Public Overrides Function IsGotoToken() As Boolean
        Return True
    End Function
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Goto"
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "goto"
    End Function

End Class
