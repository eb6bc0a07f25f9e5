Option Strict On
''' <summary>
''' Relational token for "&lt;". It overrides only its type test and Keyword.
''' </summary>
Public NotInheritable Class LessThanToken
    Inherits RelationalOperatorToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsLessThanToken() As Boolean

        Return True

    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<"
        End Get
    End Property

End Class
