Option Strict On
''' <summary>
''' Equality operator token whose Keyword, and therefore its Value, is "==". Its output is also
''' "==", so it passes through conversion with the same spelling.
''' </summary>
Public NotInheritable Class IsEqualToken
    Inherits RelationalOperatorToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsIsEqualToken() As Boolean

        Return True

    End Function

#Region " Is Equal Pattern "

    'No need to generate, There is no private match here

#End Region


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "=="
        End Get
    End Property


#Region " ToTargetLanguage "

    ''' <summary>
    ''' Emits "==" regardless of the qualifier.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "=="

    End Function

#End Region

End Class
