''' <summary>
''' Keyword token for Off, identified through IsOffToken; it leaves conversion to KeywordToken.
''' </summary>
Public NotInheritable Class OffToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsOffToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Off"
        End Get
    End Property
#End Region

End Class
