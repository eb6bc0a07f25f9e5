''' <summary>
''' Modifier token for "ReadOnly". It renders as "readonly" only on variable declaration lines when
''' the target is C#, and as empty text everywhere else, such as on property lines, where
''' PropertyLine reads the modifier to emit only a getter.
''' </summary>
Public NotInheritable Class ReadOnlyToken
    Inherits ModifierToken

    '---------------------------------------
    '--- query
    '---------------------------------------
    Public Overrides Function IsReadOnlyToken() As Boolean
        Return True
    End Function

    '---------------------------------------
    '--- properties
    '---------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReadOnly"
        End Get
    End Property

    '---------------------------------------
    '--- methods
    '---------------------------------------
    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.LogicalLine.IsVariableDeclarationLine() AndAlso
            TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return "readonly"
        End If
        Return ""
    End Function

End Class
