''' <summary>
''' Token for the CObj keyword; it reports itself as a CObj token and writes an empty string in
''' place of the call name in target-language output.
''' </summary>
Public NotInheritable Class CObjToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function IsCObjToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CObj"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' We just ignore the CObj() function.
        '
        Return ""
    End Function
End Class
