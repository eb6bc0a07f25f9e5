''' <summary>
''' Represents the GoSub keyword, identifies itself as a GoSub token, and translates to an empty
''' string.
''' </summary>
Public NotInheritable Class GoSubToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsGoSubToken() As Boolean
        Return True
    End Function
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "GoSub"
        End Get
    End Property


    ''' <summary>
    ''' GoSub produces no target text.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier is ignored, so every call returns an empty string.
        Return ""
    End Function
End Class
