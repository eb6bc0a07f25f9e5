Imports System

'''<summary>
'''Represents a Visual Basic Subtraction Equals Token.
'''</summary>
Public NotInheritable Class SubtractionEqualsToken
    Inherits AssignmentToken 

    ''' <summary>
    ''' Always true. It marks the -= compound assignment, and Keyword returns that source text.
    ''' </summary>
    Public Overrides Function IsSubtractionEqualsToken() As Boolean
        Return True
    End Function 'IsSubtractionEqualsToken

    Public Overrides ReadOnly Property Keyword As String 
        Get
            Return "-="
        End Get
    End Property 

End Class 'SubtractionEqualsToken
