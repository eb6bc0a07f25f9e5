''' <summary>
''' Provides a base for problems tied to a whole source file. Assigning File also copies that file's
''' Project into the inherited Project, and FileName reports the short file name, or an empty string
''' while no file is set.
''' </summary>
Public MustInherit Class VBFileProblem
    Inherits VBProjectProblem
    Private m_File As VBFile
    Protected Sub New()
        MyBase.new()
    End Sub
    Protected Sub New(ByVal file As VBFile)
        Me.New()
        Me.File = file
    End Sub
    Public Overrides Function IsVBFileProblem() As Boolean
        Return True
    End Function
    Public Property File() As VBFile
        Get
            Return Me.m_File
        End Get
        Set(ByVal Value As VBFile)
            Me.m_File = Value
            Me.Project = Me.m_File.Project
        End Set
    End Property
    Public Overrides Function FileName() As String
        If IsNothing(File) Then
            Return ""
        Else
            Return File.FileNameWithoutDirectory()
        End If
    End Function
End Class
