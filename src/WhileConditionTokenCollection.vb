''' <summary>
''' Logical token collection that marks a While condition; the range constructor passes the source
''' collection and its start and end indexes straight to the base.
''' </summary>
Public NotInheritable Class WhileConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
