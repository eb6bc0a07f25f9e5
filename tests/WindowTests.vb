Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The add-in's windows, driven through their own handlers as a user's clicks would drive them.
''' </summary>
Public Class WindowTests

    Friend Shared Function ControlNamed(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Friend Shared Sub Raise(ByVal target As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    <Fact>
    Public Sub ConvertingWindowConvertsProjectsAndShowsResultPanel()
        Dim dir As String = ConversionTests.CopySample("Sample")
        Dim projects As New ArrayList
        projects.Add(New VBProjectFile(Path.Combine(dir, "Sample.vbproj")))
        Using window As New frmConvertingMultipleProjects(projects)
            window.Show()
            Raise(window, "frmConvertingMultipleProjects_Activated")
            Assert.True(ControlNamed(window, "pnlNoCompilerErrors").Visible)
            Assert.False(ControlNamed(window, "pnlCompilerErrors").Visible)
            window.Close()
        End Using
        Assert.True(File.Exists(Path.Combine(dir, ModJSharp.TargetLanguageDirectory, "Tools.jsl")))
    End Sub

End Class
