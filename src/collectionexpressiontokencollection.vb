''' <summary>
''' Token collection for a collection expression; both constructors pass to TokenCollection, the
''' second with an index range.
''' </summary>
Public NotInheritable Class CollectionExpressionTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

End Class
