''' <summary>
''' Exit For line; when a jump label is needed, its base text is "endOfForLoop:".
''' </summary>
Public NotInheritable Class ExitForLine
    Inherits ExitAggregrateLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfForLoop:"
    End Function

End Class
