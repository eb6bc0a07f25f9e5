' Visibility keyword token for Friend that renders as internal when the target is C# and as an
' empty string for any other target language.
Option Explicit On
Public NotInheritable Class FriendToken
    Inherits VisibilityToken
    Public Overrides Function IsFriendToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Friend"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String
        If ModJSharp.TargetLanguage = TargetLanguageType.CSharp Then
            Return "internal"
        Else
            Return ""
        End If
    End Function
End Class
