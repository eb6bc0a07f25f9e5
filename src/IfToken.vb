' Keyword token for If that reports itself as an If token so line matchers can test for it, and
' converts to lowercase if in the target language.
Option Strict On
Option Explicit On

Public NotInheritable Class IfToken
    Inherits KeywordToken

    Public Overrides Function IsIfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "If"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "if"
    End Function
End Class
