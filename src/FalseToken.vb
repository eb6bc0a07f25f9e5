''' <summary>
''' Literal False keyword; it is recognised as False in the source and written as lowercase false in
''' the target language.
''' </summary>
Public NotInheritable Class FalseToken
    Inherits BooleanValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Overrides Function IsFalseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "False"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "false"
    End Function

End Class
