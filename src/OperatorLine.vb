''' <summary>
''' Specializes RoutineLineAbstract: it is constructed from an UndefinedLine and overrides how the
''' name token is created and which token type identifies the line.
''' </summary>
Public Class OperatorLine
    Inherits RoutineLineAbstract

    Public Sub New(ByVal u As UndefinedLine)
    End Sub

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
    End Function

    ''' <summary>Returns true for a routine line</summary>
    Public Shared Function match(ByVal u As UndefinedLine) As Boolean
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
        End Get
    End Property

End Class
