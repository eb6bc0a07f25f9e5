' Keyword token for Inherits that InheritsLine.Match recognizes through IsInheritsToken; it
' defines no conversion of its own.
Option Strict On
Option Explicit On

Public NotInheritable Class InheritsToken

    Inherits KeywordToken
    Public Overrides Function IsInheritsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Inherits"
        End Get
    End Property
End Class
