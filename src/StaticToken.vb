''' <summary>
''' Modifier token for Static. It answers True to its type test, reports "Static" as its keyword,
''' and always emits the lowercase "static" in translated output.
''' </summary>
Public NotInheritable Class StaticToken
    Inherits ModifierToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsStaticToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Static"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "static"
    End Function

End Class
