''' <summary>
''' Token for the Compare keyword; it only identifies itself and its source keyword, and has no
''' target-language override of its own here.
''' </summary>
Public NotInheritable Class CompareToken
    Inherits KeywordToken

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function IsCompareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Compare"
        End Get
    End Property
End Class
