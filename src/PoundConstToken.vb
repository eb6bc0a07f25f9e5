''' <summary>
''' Keyword token for the #Const directive; it answers true to its own type test.
''' </summary>
Public NotInheritable Class PoundConstToken
    Inherits KeywordToken

    Public Overrides Function IsPoundConstToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#Const"
        End Get
    End Property
End Class
