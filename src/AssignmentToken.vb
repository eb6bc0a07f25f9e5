''' <summary>
''' Abstract base for assignment operator tokens. IsAssignmentToken is sealed to True, so every
''' subclass is found by AssignmentLine's Match and Parse, which scan for it.
''' </summary>
Public MustInherit Class AssignmentToken
    Inherits OperatorToken

    Protected Sub New()
        'Do nothing
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public NotOverridable Overrides Function IsAssignmentToken() As Boolean
        Return True
    End Function

End Class
