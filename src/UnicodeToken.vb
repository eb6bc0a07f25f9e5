' Represents the Unicode charset modifier keyword; it answers True to IsUnicodeToken and gives
' "Unicode" as its keyword text.
Option Explicit On 

Public NotInheritable Class UnicodeToken : Inherits CharsetModifierToken
    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Function IsUnicodeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Unicode"
        End Get
    End Property

End Class
