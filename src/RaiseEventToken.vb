''' <summary>
''' Marks a RaiseEvent keyword. RaiseEventLine.Match looks for this token type to claim a line
''' as a RaiseEvent statement.
''' </summary>
Public NotInheritable Class RaiseEventToken
    Inherits KeywordToken

    'ex: RaiseEvent Saved(Me, e)
    'ex: RaiseEvent saved( _
    '       Me, _
    '       e)
    '
    '::= "RaiseEvent" <IdentifierReferenceToken> [ <Arguments> ]

    '---------------------------------------
    '--- query
    '---------------------------------------
    Public Overrides Function IsRaiseEventToken() As Boolean
        Return True
    End Function

    '---------------------------------------
    '--- properties
    '---------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "RaiseEvent"
        End Get
    End Property

End Class
