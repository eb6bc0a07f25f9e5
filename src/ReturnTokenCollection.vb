' Token range holding a Return statement's expression; it adds nothing to StatementTokenCollection
' except its own type.
Option Explicit On
Option Strict On


Public NotInheritable Class ReturnTokenCollection
    Inherits StatementTokenCollection
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex%, ByVal endIndex%)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
