''' <summary>
''' A token collection for one line that can report whether the line carries on onto the next line,
''' judged by its final token.
''' </summary>
Public NotInheritable Class PhysicalLineTokenCollection
    Inherits LineTokenCollection

    Public Sub New()
    End Sub
    Public Sub New(ByVal line As LineAbstract)
        MyBase.New(line)
    End Sub
#Region "Public Properties"
    Public ReadOnly Property HasLineContinuation() As Boolean
        Get
            ' An empty collection has no last token, so it cannot continue.
            If IsNothing(Last) Then Return False
            Return CType(Last, Token).IsLineContinuationToken()
        End Get
    End Property
#End Region
End Class
