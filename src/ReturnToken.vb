' Keyword token for Return. Besides the usual IsReturnToken and keyword text, it always converts
' to lowercase return.
Option Explicit On
Option Strict On


Public NotInheritable Class ReturnToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsReturnToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Return"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return"
    End Function
End Class
