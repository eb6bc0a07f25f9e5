' Keyword token for ReDim: it answers True to IsReDimToken and gives "ReDim" as its keyword text.
Option Explicit On
Option Strict On


Public NotInheritable Class ReDimToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsReDimToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReDim"
        End Get
    End Property
End Class
