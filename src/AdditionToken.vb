''' <summary>
''' Arithmetic operator token for the plus sign, returning true both for its own type check and for
''' IsStringOperator.
''' </summary>
Public NotInheritable Class AdditionToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsAdditionToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsStringOperator() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property _
                    Keyword() As String
        Get
            Return "+"
        End Get
    End Property

End Class
