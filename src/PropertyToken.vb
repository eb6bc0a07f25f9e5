''' <summary>
''' Keyword token for "Property"; PropertyLine.Match looks for it to recognise a property
''' declaration line.
''' </summary>
Public NotInheritable Class PropertyToken
    Inherits KeywordToken

    Public Overrides Function IsPropertyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Property"
        End Get
    End Property

End Class
