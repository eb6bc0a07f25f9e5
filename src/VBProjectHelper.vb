''' <summary>
''' Abstract base that binds a converter helper object to a VB project: the project-taking
''' constructor chains to the parameterless one, then stores the project through the Project
''' property.
''' </summary>
Public MustInherit Class VBProjectHelper
    Inherits VBConverterObject

    Private m_Project As VBProjectFile
    Private m_CompilerResults As CompilerResults

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal project As VBProjectFile)
        Me.New()
        Me.Project = project
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property
End Class
