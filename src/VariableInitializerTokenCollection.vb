' Token collection for a variable's initializer; it adds nothing to its base and either wraps a
' token range or starts empty.
Option Strict Off
Option Explicit On
Public NotInheritable Class VariableInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
