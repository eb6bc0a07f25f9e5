''' <summary>
''' Operator token for VB's "^". Its output text is "^^" rather than the source keyword, so the
''' operator is written differently in the target language.
''' </summary>
Public NotInheritable Class ExponentiationToken
    Inherits MathematicalOperatorToken

    Overloads Overrides Function IsExponentiationToken() As Boolean
        Return True
    End Function

    Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "^"
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "^^"
    End Function
End Class
