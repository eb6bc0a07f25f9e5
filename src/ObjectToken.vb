''' <summary>
''' Keyword token identified through IsObjectToken. It supplies its own Keyword text and leaves
''' conversion to KeywordToken.
''' </summary>
Public NotInheritable Class ObjectToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsObjectToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Object Object"
        End Get
    End Property
#End Region

End Class
