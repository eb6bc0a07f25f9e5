''' <summary>
''' Abstract keyword token base for operators, flagged through IsOperatorToken. The positional
''' constructor passes the token collection, index and in-attribute flag to KeywordToken.
''' </summary>
Public MustInherit Class OperatorToken
    Inherits KeywordToken

#Region "Constructors"
    Protected Sub New()
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
#End Region

#Region "Interface Functions"

    ''' <summary>Identifies the Token as an Operator</summary>
    Public Overrides Function IsOperatorToken() As Boolean
        Return True
    End Function
#End Region

End Class
