' Keyword token for Region: it answers True to IsRegionToken and gives "Region" as its keyword
' text.
Option Explicit On
Option Strict On


Public NotInheritable Class RegionToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub


    Public Overrides Function IsRegionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Region"
        End Get
    End Property
End Class
