''' <summary>
''' Abstract keyword token that marks itself as a variable type token; subclasses inherit the
''' keyword text returned here unless they override it.
''' </summary>
Public MustInherit Class VBVariableTypeToken
    Inherits KeywordToken
    Public Overrides Function IsVBVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overloads"
        End Get
    End Property
End Class
