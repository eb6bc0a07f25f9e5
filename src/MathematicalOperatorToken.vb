''' <summary>
''' Class MathematicalOperatorToken
''' </summary>
Public MustInherit Class MathematicalOperatorToken
    Inherits OperatorToken

    ''' <summary>
    ''' Is the mathematical operator token.
    ''' </summary>
    Public Overrides Function IsMathematicalOperatorToken() As Boolean
        ' Derived operator tokens report true unless they override this again.
        Return True
    End Function

End Class
