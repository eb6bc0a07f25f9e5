''' <summary>
''' Abstract base shared by the option and On Error line classes; it adds nothing to LogicalLine.
''' </summary>
Public MustInherit Class NonAggregateLogicalLine
    Inherits LogicalLine

#Region "Constructors"
    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

End Class
