Option Strict On
''' <summary>
''' Keyword token for the Like operator. Its Value reads "Like", but it renders differently.
''' </summary>
Public NotInheritable Class LikeToken
    Inherits KeywordToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsLikeToken() As Boolean

        Return True

    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Like"
        End Get
    End Property

#Region " ToTargetLanguage "

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' The Like keyword itself becomes a comma, so the two operands of "a Like b" come out
        ' separated by ",".
        Return ","

    End Function

#End Region

End Class
