''' <summary>
''' Keyword token for the VbTab constant. In the target language it always becomes the quoted C#
''' string literal for a tab, whatever qualifier is passed.
''' </summary>
Public NotInheritable Class VbTabToken
    Inherits VbConstantToken
    Public Overrides Function IsVbTabToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "VbTab"
        End Get

    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return """\t"""
    End Function
End Class
