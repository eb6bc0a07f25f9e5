''' <summary>
''' Token for the "\" division operator. It is recognized through IsBackslashToken and renders as
''' "/", so no separate division symbol appears in the output.
''' </summary>
Public NotInheritable Class BackslashToken
    Inherits MathematicalOperatorToken

    Public Sub New()
        'Nothing
    End Sub

    Public Overrides Function IsBackslashToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "\"
        End Get
    End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "/"
    End Function

End Class
