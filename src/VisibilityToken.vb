''' <summary>
''' Abstract base grouping modifier tokens that set visibility, so callers can test for that group
''' with one check.
''' </summary>
Public MustInherit Class VisibilityToken
    Inherits ModifierToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsVisibilityToken() As Boolean
        Return True
    End Function
End Class
