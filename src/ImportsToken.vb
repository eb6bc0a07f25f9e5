' Keyword token for Imports that ImportsLine.Match recognizes; it converts to using when the
' target is C# and to imports for any other target.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportsToken
    Inherits KeywordToken

    Public Overrides Function IsImportsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Imports"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return "using"
        Else
            Return "imports"
        End If
    End Function

End Class
