''' <summary>
''' Modifier token for WriteOnly. It emits writeonly only when its logical line is a variable
''' declaration, and an empty string everywhere else, so the modifier disappears from other
''' converted lines.
''' </summary>
Public NotInheritable Class WriteOnlyToken
    Inherits ModifierToken
    Public Overrides Function IsWriteOnlyToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "WriteOnly"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LogicalLine.IsVariableDeclarationLine() Then
            Return "writeonly"
        Else
            Return ""
        End If
    End Function
End Class
