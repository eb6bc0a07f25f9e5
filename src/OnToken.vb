''' <summary>
''' Keyword token for On, which the On Error line Match checks require as the first logical token.
''' </summary>
Public NotInheritable Class OnToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsOnToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "On"
        End Get
    End Property
#End Region

End Class
