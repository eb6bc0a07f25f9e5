' Typed token collection with no behavior of its own; the second constructor passes an existing
' collection and a start and end index straight to the base.
Option Strict On
Option Explicit On

Public NotInheritable Class ImplementsTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
