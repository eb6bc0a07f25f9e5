''' <summary>
''' Token collection for a SyncLock expression; both constructors only forward to TokenCollection,
''' the second with a source collection and start and end indexes.
''' </summary>
Public NotInheritable Class SyncLockTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
