''' <summary>
''' A conversion problem kind that can be attached to a logical line. It adds nothing beyond its
''' base class.
''' </summary>
Public NotInheritable Class MemberNamesSameAsEnclosingType
    Inherits ConversionProblem

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub

End Class
