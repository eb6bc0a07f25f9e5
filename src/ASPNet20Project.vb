''' <summary>
''' Project type whose directory-name constructor does no work and whose IsAspNet20Directory check
''' always returns False, so no directory is recognized.
''' </summary>
Public Class ASPNet20Project
    Inherits VBProjectFile
    'Udated For VB2003/JSharp

    Public Sub New(ByVal dirName As String)
    End Sub


    Public Sub New(ByVal projectId As Integer)
        MyBase.New(projectId)
    End Sub

    Public Shared Function IsAspNet20Directory(ByVal dirName As String) As Boolean
        Return False
    End Function

End Class
