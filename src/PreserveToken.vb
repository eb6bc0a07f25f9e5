''' <summary>
''' Keyword token for Preserve.
''' </summary>
Public NotInheritable Class PreserveToken
    Inherits KeywordToken

    ''' <summary>
    ''' Answers True here, so a type test through KeywordToken identifies Preserve without comparing
    ''' keyword strings.
    ''' </summary>
    Public Overrides Function IsPreserveToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Preserve"
        End Get
    End Property
End Class
