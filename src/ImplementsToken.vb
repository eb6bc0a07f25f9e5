' Keyword token for Implements that line matchers detect through IsImplementsToken; it adds no
' conversion of its own.
Option Strict On
Option Explicit On

Public NotInheritable Class ImplementsToken
    Inherits KeywordToken
    Public Overrides Function IsImplementsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Implements"
        End Get
    End Property
End Class
