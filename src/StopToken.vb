''' <summary>
''' Keyword token for Stop. Its type test answers True, and its keyword text is "Stop".
''' </summary>
Public NotInheritable Class StopToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.new()
    End Sub
    Overrides Function IsStopToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Stop"
        End Get
    End Property
End Class
