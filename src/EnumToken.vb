''' <summary>
''' Keyword token for Enum: IsEnumToken answers True and the keyword text is "Enum".
''' </summary>
Public NotInheritable Class EnumToken
    Inherits KeywordToken
    Public Overrides Function IsEnumToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Enum"
        End Get
    End Property

End Class
