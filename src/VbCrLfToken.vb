''' <summary>
''' Represents the VbCrLf constant keyword and converts it to a C# string literal holding a carriage
''' return and line feed.
''' </summary>
Public NotInheritable Class VbCrLfToken
    Inherits VbConstantToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "VbCrLf"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Doubled quotes emit the surrounding quote marks.
        ToTargetLanguage = """\r\n"""
    End Function

    Public Overrides Function IsVbCrLfToken() As Boolean
        Return True
    End Function

End Class
