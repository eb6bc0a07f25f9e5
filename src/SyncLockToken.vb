'''<summary>
'''Represents a Visual Basic SyncLock Token.
'''</summary>
Public NotInheritable Class SyncLockToken
    Inherits KeywordToken

    ''' <summary>
    ''' Always true. This is what SyncLockLine.Match checks on the first logical token.
    ''' </summary>
    Public Overrides Function IsSyncLockToken() As Boolean
        Return True
    End Function 'IsSyncLockToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "SyncLock"
        End Get
    End Property

End Class 'SyncLockToken
