' Shared base for the two brace tokens: it marks both as array tokens and, through ShouldConvert,
' decides whether a brace appears in the converted output at all.
Option Strict On
Option Explicit On 


Public MustInherit Class ArrayToken
    Inherits SpecialCharacterToken

    Protected Sub New()
    End Sub

    Public NotOverridable Overrides Function IsArrayToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Starts True and only this class can change it; when it is False, ToTargetLanguage emits an
    ''' empty string instead of the base conversion.
    ''' </summary>
    Private m_ShouldConvert As Boolean = True
    Public ReadOnly Property ShouldConvert() As Boolean
        Get
            Return m_ShouldConvert
        End Get
    End Property

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ShouldConvert Then
            Return MyBase.ToTargetLanguage
        Else
            Return ""
        End If
    End Function

End Class
