Imports System

'''<summary>
'''Represents a Visual Basic Subtraction Token.
'''</summary>
Public NotInheritable Class SubtractionToken
    Inherits MathematicalOperatorToken 

    ''' <summary>
    ''' Always true. It identifies the - operator, and Keyword returns that source text.
    ''' </summary>
    Public Overrides Function IsSubtractionToken() As Boolean
        Return True
    End Function 'IsSubtractionToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "-"
        End Get
    End Property 

End Class 'SubtractionToken
