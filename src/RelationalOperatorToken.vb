''' <summary>
''' Abstract base for relational operator tokens; each one answers True to
''' IsRelationalOperatorToken.
''' </summary>
Public MustInherit Class RelationalOperatorToken
    Inherits OperatorToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRelationalOperatorToken() As Boolean
        Return True
    End Function
End Class
