''' <summary>
''' Logical operator token for Xor; it converts to the C# ^ operator, which is a logical exclusive
''' or on Boolean operands and bitwise on integers.
''' </summary>
Public NotInheritable Class XorToken
    Inherits LogicalToken
    Public Overrides Function IsXorToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Xor"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "^"
    End Function
End Class
