Option Strict On
''' <summary>
''' Keyword token for "In". KeywordToken masks Value with Keyword, so this token's Value always
''' reads "In".
''' </summary>
Public NotInheritable Class InToken
    Inherits KeywordToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsInToken() As Boolean

        Return True

    End Function

#Region " In Pattern "

    'No need to generate, it is matched by the keyword "In"

#End Region


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "In"
        End Get
    End Property


#Region " ToTargetLanguage "

    ''' <summary>
    ''' Emits the lowercase keyword "in" whatever qualifier is passed.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "in"

    End Function

#End Region


End Class
