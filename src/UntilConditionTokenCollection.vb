' A logical token collection for an Until condition; both constructors only pass their arguments
' on to the base class.
Option Explicit On 

Public NotInheritable Class UntilConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
