''' <summary>
''' Keyword token for the short-circuit AndAlso operator, which is always written as &amp;&amp; in
''' the target language.
''' </summary>
Public NotInheritable Class AndAlsoToken
    Inherits LogicalToken

    Public Overrides Function IsAndAlsoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AndAlso"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "&&"
    End Function

End Class
