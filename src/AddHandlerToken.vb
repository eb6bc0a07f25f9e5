''' <summary>
''' Keyword token for AddHandler, answering true to its own type check.
''' </summary>
Public NotInheritable Class AddHandlerToken
    Inherits KeywordToken

    Public Overrides Function IsAddHandlerToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddHandler"
        End Get
    End Property

End Class
