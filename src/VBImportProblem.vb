''' <summary>
''' Provides a base for problems found on an import. The ImportDefinition setter stores the
''' definition and sets LogicalLine to its line, which in turn fills File and Project. A Nothing
''' definition throws, since its Line is read.
''' </summary>
Public MustInherit Class VBImportProblem
    Inherits VBLineProblem
    Private m_ImportDefinition As ImportDefinition
    Protected Sub New()
        MyBase.new()
    End Sub
    Protected Sub New(ByVal definition As ImportDefinition)
        Me.New()
        Me.ImportDefinition = definition
    End Sub
    Public Property ImportDefinition() As ImportDefinition
        Get
            Return Me.m_ImportDefinition
        End Get
        Set(ByVal Value As ImportDefinition)
            Me.m_ImportDefinition = Value
            Me.LogicalLine = Me.m_ImportDefinition.Line
        End Set
    End Property
End Class
