''' <summary>
''' The keyword token for Loop. LoopLine.Match recognises a Loop line through its IsLoopToken
''' answer.
''' </summary>
Public NotInheritable Class LoopToken
    Inherits KeywordToken

    Public Overrides Function IsLoopToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Loop"
        End Get
    End Property

End Class
