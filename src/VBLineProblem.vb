''' <summary>
''' Provides a base for problems located on one logical source line. Setting LogicalLine also sets
''' File from the line, which sets Project, so one assignment fills the whole location chain.
''' LineNbr and LineText report 0 and an empty string while no line is set.
''' </summary>
Public MustInherit Class VBLineProblem
    Inherits VBFileProblem
    Private m_LogicalLine As LogicalLine
    Protected Sub New()
        MyBase.new()
    End Sub
    Protected Sub New(ByVal line As LogicalLine)
        Me.New()
        Me.LogicalLine = line
    End Sub
    Public Overrides Function IsVBLineProblem() As Boolean
        Return True
    End Function
    Public Property LogicalLine() As LogicalLine
        Get
            Return Me.m_LogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            Me.m_LogicalLine = Value
            Me.File = Me.m_LogicalLine.File
        End Set
    End Property
    Public Overrides Function LineNbr() As Integer
        If IsNothing(Me.LogicalLine) Then
            Return 0
        Else
            Return Me.LogicalLine.OriginalLineNumber()
        End If
    End Function
    Public Overrides Function LineText() As String
        If IsNothing(Me.LogicalLine) Then
            Return ""
        Else
            Return Trim(Me.LogicalLine.Text)
        End If
    End Function
End Class
