''' <summary>
''' Keyword token for Optional, identified through IsOptionalToken; it leaves conversion to
''' KeywordToken.
''' </summary>
Public NotInheritable Class OptionalToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsOptionalToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Optional"
        End Get
    End Property

#End Region

End Class
