' Keyword token for Rem: it answers True to IsRemToken and gives "Rem" as its keyword text.
Option Explicit On
Option Strict On


Public NotInheritable Class RemToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsRemToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Rem"
        End Get
    End Property
End Class
