''' <summary>
''' Token for the "Auto" charset modifier keyword. It identifies itself through IsAutoToken and the
''' Keyword property.
''' </summary>
Public NotInheritable Class AutoToken
    Inherits CharsetModifierToken

    Public Sub New()
        'Nothing
    End Sub

    Public Overrides Function IsAutoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Auto"
        End Get
    End Property

End Class
