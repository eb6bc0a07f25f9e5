''' <summary>
''' Token collection for attribute tokens. It is built from a slice of another collection between a
''' start index and an end index.
''' </summary>
Public Class AttributeTokenCollection
    Inherits TokenCollection

    Public Sub New()
        'Nothing
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
