''' <summary>
''' Class lines keyed by the upper-cased name of each line's identifier token, so keys ignore letter
''' case.
''' </summary>
Public NotInheritable Class ClassLineCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overloads Sub Add(ByVal c As ClassLine)
        If Not Me.Item(CType(c.Name, IdentifierToken).Value.ToUpper) Then
            MyBase.Add(CType(c.Name, IdentifierToken).Value.ToUpper, c)
        End If
    End Sub
End Class
