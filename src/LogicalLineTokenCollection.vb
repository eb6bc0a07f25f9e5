''' <summary>
''' A sealed token collection for a logical line. Both constructors pass straight through to the
''' base collection.
''' </summary>
Public NotInheritable Class LogicalLineTokenCollection
    Inherits LineTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LineAbstract)
        MyBase.New(line)
    End Sub

End Class
