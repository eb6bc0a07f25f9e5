''' <summary>
''' Abstract KeywordToken subtype that adds only a protected constructor, so instances come only
''' from subclasses.
''' </summary>
Public MustInherit Class VbConstantToken : Inherits KeywordToken

#Region "Constructors"

    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
