'''<summary>
'''Represents a Visual Basic Structure Token.
'''</summary>
Public NotInheritable Class StructureToken
    Inherits KeywordToken


    ''' <summary>
    ''' Always true. Keyword returns the source text Structure.
    ''' </summary>
    Public Overrides Function IsStructureToken() As Boolean
        Return True
    End Function 'IsStructureToken  

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Structure"
        End Get
    End Property 

End Class 'StructureToken
