''' <summary>
''' Keyword token for Finally; it reports itself through IsFinallyToken and is written as lowercase
''' finally in the target language.
''' </summary>
Public NotInheritable Class FinallyToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Overrides Function IsFinallyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Finally"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "finally"
    End Function

End Class
