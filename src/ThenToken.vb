''' <summary>
''' Keyword token that answers True to IsThenToken and renders its keyword text as Then.
''' </summary>
Public NotInheritable Class ThenToken
    Inherits KeywordToken

    Public Sub New()
    End Sub


    Public Overrides Function IsThenToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Then"
        End Get
    End Property
End Class
