''' <summary>
''' Keyword token for Step. Its type test answers True, and it reports "Step" as its keyword text.
''' </summary>
Public NotInheritable Class StepToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsStepToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Step"
        End Get
    End Property
End Class
