Option Strict On
Public NotInheritable Class LibToken
    Inherits KeywordToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsLibToken() As Boolean

        Return True

    End Function

#Region " Lib Pattern --- why is lib a keyword and not an identifier?? "

    'No need to generate, it is matched by the word "Lib" which is reserved in VB.

#End Region


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Lib"
        End Get
    End Property

End Class
