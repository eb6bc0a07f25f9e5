''' <summary>
''' ConversionProblem subtype, created with or without the LogicalLine it concerns.
''' </summary>
Public NotInheritable Class ParseError
  Inherits ConversionProblem

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal line As LogicalLine)
    MyBase.New(line)
  End Sub

End Class 'ParseError
