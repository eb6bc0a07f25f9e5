''' <summary>
''' An abstract operator token that reports itself as logical through IsLogicalToken.
''' </summary>
Public MustInherit Class LogicalToken
    Inherits OperatorToken

    Public Overrides Function IsLogicalToken() As Boolean
        Return True
    End Function

End Class
