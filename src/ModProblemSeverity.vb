''' <summary>
''' Problem severities from 1 to 4, with Critical as 1 and Low as 4.
''' </summary>
Public Module ModProblemSeverity

    Public Enum ProblemSeverity
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum

End Module
