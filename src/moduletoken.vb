' Token for the `Module` keyword, which renders as `class` in the target language.
Option Explicit On 

Public NotInheritable Class ModuleToken : Inherits KeywordToken
    Public Overrides Function IsModuleToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Module"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function
End Class
