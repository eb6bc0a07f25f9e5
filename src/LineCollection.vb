''' <summary>
''' Base collection of line objects. TokenCount adds up Tokens.ContentsCount over every item in
''' Contents, and each item must be a LineAbstract for the cast to succeed.
''' </summary>
Public MustInherit Class LineCollection
    Inherits VBConverterObjectCollection
    Protected Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property TokenCount() As Integer
        Get
            Dim lineObj As VBConverterObject
            Dim tokenNbr As Integer
            tokenNbr = 0
            For Each lineObj In Me.Contents
                tokenNbr = tokenNbr + CType(lineObj, LineAbstract).Tokens.ContentsCount
            Next lineObj
            TokenCount = tokenNbr
        End Get
    End Property

End Class
