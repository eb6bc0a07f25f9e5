''' <summary>
''' The CLng keyword. Only the call name System.Convert.ToInt64 is written for it.
''' </summary>
Public NotInheritable Class CLngToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CLng"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToInt64"
    End Function
End Class
