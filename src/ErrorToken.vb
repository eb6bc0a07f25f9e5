''' <summary>
''' Keyword token for Error; IsErrorToken identifies it without a type check.
''' </summary>
Public NotInheritable Class ErrorToken
    Inherits KeywordToken
    Public Overrides Function IsErrorToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Error"
        End Get
    End Property
End Class
