''' <summary>
''' Abstract base for problems found at project level rather than on a line or token. It holds the
''' project and marks itself as a project problem. By default it reports itself as a conversion
''' problem and not a performance problem; concrete subclasses override these flags.
''' </summary>
Public MustInherit Class VBProjectProblem
    Inherits VBCodeProblem

    Private m_Project As VBProjectFile

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
    End Sub

    Public Overrides Function IsVBProjectProblem() As Boolean
        Return True
    End Function

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Public Overrides Function ProjectName() As String
        ' With no project attached the name is an empty string, so the problem can still be listed
        ' without a null check.
        If IsNothing(Project) Then
            Return ""
        Else
            Return Project.FileNameWithoutDirectory
        End If
    End Function

    ''' <summary>
    ''' Default for project problems; subclasses that are only about performance can override it to
    ''' return False.
    ''' </summary>
    Public Overridable Function IsConversionProblem() As Boolean
        Return True
    End Function

    Public Overridable Function IsPerformanceProblem() As Boolean
        Return False
    End Function
End Class
