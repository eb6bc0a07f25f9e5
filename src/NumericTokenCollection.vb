''' <summary>
''' Token collection for numeric tokens, built over a start-to-end index range of another token
''' collection; the range is passed unchanged to TokenCollection.
''' </summary>
Public NotInheritable Class NumericTokenCollection
    Inherits TokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region

End Class
