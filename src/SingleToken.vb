''' <summary>
''' Keyword token for Single. Its type test answers True, and it reports "Single" as its keyword
''' text.
''' </summary>
Public NotInheritable Class SingleToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsSingleToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Single"
        End Get
    End Property
End Class
