''' <summary>
''' Common base of the declaration modifier keywords (visibility, Shared, Static, ReadOnly,
''' WriteOnly, WithEvents, NotInheritable), tested with IsModifierToken.
''' </summary>
Public MustInherit Class ModifierToken
    Inherits KeywordToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsModifierToken() As Boolean
        Return True
    End Function
End Class
