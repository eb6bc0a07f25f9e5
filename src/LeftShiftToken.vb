Option Strict On
''' <summary>
''' Shift operator token whose Keyword, and therefore its Value, is "&lt;&lt;".
''' </summary>
Public NotInheritable Class LeftShiftToken
    Inherits ShiftToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsLeftShiftToken() As Boolean

        Return True

    End Function

#Region " Left Shift Pattern "

    'No need to generate, it is matched by hand

#End Region


#Region " ToTargetLanguage "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<<"
        End Get
    End Property

#End Region

End Class
