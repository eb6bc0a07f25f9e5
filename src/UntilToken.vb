' Represents the Until keyword token; it answers True to IsUntilToken and gives "Until" as its
' keyword text.
Option Explicit On 

Public NotInheritable Class UntilToken : Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsUntilToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Until"
        End Get
    End Property

End Class
