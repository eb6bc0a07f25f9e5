''' <summary>
''' Keyword token for Strict. Its type test answers True, and it reports "Strict" as its keyword
''' text.
''' </summary>
Public NotInheritable Class StrictToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsStrictToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Strict"
        End Get
    End Property
End Class
