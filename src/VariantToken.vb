' Keyword token for Variant, answering true to IsVariantToken and giving its keyword text.
Option Strict Off
Option Explicit On

Public NotInheritable Class VariantToken
    Inherits KeywordToken

    Public Overrides Function IsVariantToken() As Boolean
        IsVariantToken = True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "Variant"
        End Get
    End Property

End Class
