''' <summary>
''' Reported problem with short and long descriptions and a performance-problem flag.
''' </summary>
Public Interface IPerformanceProblem
    Inherits IProblem

    Function ShortDescription() As String
    Function LongDescription() As String
    Function IsPerformanceProblem() As Boolean

End Interface
