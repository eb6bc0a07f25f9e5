''' <summary>
''' Visibility token for the Private keyword, which answers true to its own type test.
''' </summary>
Public NotInheritable Class PrivateToken
    Inherits VisibilityToken

    Public Overrides Function IsPrivateToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Private"
        End Get
    End Property
    ''' <summary>
    ''' The output is always lowercase private, and the qualifier argument is ignored.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "private"
    End Function
End Class
