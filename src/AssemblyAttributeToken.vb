''' <summary>
''' Keyword token for the assembly attribute target, recognized in its capitalized VB form and
''' always written out as the lowercase assembly: target.
''' </summary>
Public NotInheritable Class AssemblyAttributeToken
    Inherits KeywordToken

    Public Overrides Function IsAssemblyAttributeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly:"
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "assembly:"
    End Function
End Class
