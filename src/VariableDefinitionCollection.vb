' Collection of the definitions on a variable declaration line. Both factory overrides build
' VariableDefinition objects over a token range, so every entry it creates is a variable
' definition rather than a constant one.
Option Strict Off
Option Explicit On
Public NotInheritable Class VariableDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
        CreateDefinition = New VariableDefinition(line, startIndex, endIndex)
    End Function

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.Add(New VariableDefinition(line, startIndex, endIndex))
    End Sub

End Class
