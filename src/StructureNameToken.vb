' A type token for a Structure's name that answers True to both the structure-name query and
' IsStruct, and otherwise defers to TypeToken.
Imports System

'''<summary>
'''Represents a Visual Basic Structure Name Token.
'''</summary>
Public NotInheritable Class StructureNameToken
    Inherits TypeToken


    Sub New()
        MyBase.New()
    End Sub 'New

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub 'New

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub 'New

    Public Overrides Function IsStructureNameToken() As Boolean
        Return True
    End Function 'IsStructureNameToken

    ''' <summary>
    ''' True here as well as in IsStructureNameToken, so a caller testing either query treats this
    ''' name as a structure.
    ''' </summary>
    Public Overrides Function IsStruct() As Boolean
        Return True
    End Function

End Class 'StructureNameToken
