''' <summary>
''' Keyword token for Next, tested by NextLine.Match and OnErrorResumeNextLine.Match; it leaves
''' conversion to KeywordToken.
''' </summary>
Public NotInheritable Class NextToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNextToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Next"
        End Get
    End Property
#End Region

End Class
