Option Strict On
''' <summary>
''' Keyword token for "Interface". InterfaceLine.Match looks for this type, and its Value always
''' reads "Interface".
''' </summary>
Public NotInheritable Class InterfaceToken
    Inherits KeywordToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsInterfaceToken() As Boolean

        Return True

    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Interface"
        End Get
    End Property

End Class
