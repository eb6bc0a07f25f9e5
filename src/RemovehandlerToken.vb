Option Explicit On
Option Strict On


''' <summary>
''' Keyword token for RemoveHandler, reported through IsRemoveHandlerToken.
''' </summary>
Public NotInheritable Class RemoveHandlerToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Returns True unconditionally, so code holding a KeywordToken can recognise this keyword
    ''' through the overridden predicate without a type test.
    ''' </summary>
    Public Overrides Function IsRemoveHandlerToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Every instance reports this same fixed text and casing.
            Return "RemoveHandler"
        End Get
    End Property
End Class
