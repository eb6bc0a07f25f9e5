''' <summary>
''' Two small syntax types: a logical line built from an UndefinedLine through the non-aggregate
''' base, and a keyword token that reports Const and answers True to IsConstToken.
''' </summary>
Public Class ContinueLine
    Inherits NonAggregateLogicalLine

    Sub New(ByVal ul As UndefinedLine)
      MyBase.New(ul)
   End Sub

   Public Sub GenerateLabelIfNecessary()
   End Sub
End Class
Public NotInheritable Class ConstToken
    Inherits KeywordToken

    Public Overrides Function IsConstToken() As Boolean
      Return True
   End Function

   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "Const"
      End Get
   End Property
End Class
