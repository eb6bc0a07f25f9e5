''' <summary>
''' Token for the `Mod` operator, which renders as `%` in the target language.
''' </summary>
Public NotInheritable Class ModulusToken : Inherits MathematicalOperatorToken
    Public Overrides Function IsModulusToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Mod"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "%"
    End Function
End Class
