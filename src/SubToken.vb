'''<summary>
'''Represents a Visual Basic Sub Token.
'''</summary>
Public NotInheritable Class SubToken
    Inherits KeywordToken

    ''' <summary>
    ''' Always true. SubLine.Match finds this token by its type rather than through this method.
    ''' </summary>
    Public Overrides Function IsSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Sub"
        End Get
    End Property

End Class 'SubToken
