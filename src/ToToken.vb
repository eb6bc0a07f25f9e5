''' <summary>
''' Keyword token for To, as in For ... To and array bounds. It has no translation of its own here.
''' </summary>
Public NotInheritable Class ToToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsToToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "To"
        End Get
    End Property
End Class
