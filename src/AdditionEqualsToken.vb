''' <summary>
''' Assignment token for compound addition, answering true to its own type check.
''' </summary>
Public NotInheritable Class AdditionEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsAdditionEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "+="
        End Get
    End Property

End Class
