''' <summary>
''' The conversion engine, driven as the converting window drives it.
''' </summary>
Public Class ConversionTests

    ''' <summary>
    ''' A copy of a project under tests/data in a new temporary folder, so a run writes nothing
    ''' into the checkout.
    ''' </summary>
    Friend Shared Function CopySample(ByVal name As String) As String
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
        Dim target As String = Path.Combine(Path.GetTempPath(), "vbtojs-" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        Return target
    End Function

    Private Shared Function JSharpDirectory(ByVal dir As String) As String
        Return Path.Combine(dir, ModJSharp.TargetLanguageDirectory)
    End Function

    <Fact>
    Public Sub ConvertsSampleProjectToJSharp()
        ApplicationSettings.ConvertLenFunction = True
        ApplicationSettings.ConvertUCaseFunction = True
        ApplicationSettings.CommentOutDeadCode = True
        Dim dir As String = CopySample("Sample")
        Dim project As New VBProjectFile(Path.Combine(dir, "Sample.vbproj"))
        Dim messages As New ArrayList
        AddHandler project.ConversionEvent, Sub(eventType, o1, o2, msg) If eventType = ModConversionEventTypes.ConversionEventType.CompileEnded Then messages.Add(msg)
        project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)
        Assert.False(project.HasCriticalProblems())
        project.DoConversion()
        ' One compile through the stand-in J# provider, which finds no errors, ends the fix loop.
        Assert.Equal(New Object() {"Warnings: 0, Errors: 0"}, messages.ToArray())

        Dim counter As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "Counter.jsl"))
        Assert.Contains("public class Counter", counter)
        Assert.Contains("public int get_Count()", counter)
        Assert.Contains("public void set_Count(int Value)", counter)
        Assert.Contains("switch (kind)", counter)
        Assert.Contains("case 2:", counter)
        Assert.DoesNotContain("//", counter)

        Dim tools As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "Tools.jsl"))
        Assert.Contains("public static int Total(int last)", tools)
        Assert.Contains("for (i = 1; i <= last; i++)", tools)
        Assert.Contains("while (sum > 100)", tools)
        Assert.Contains("c.set_Count(text.Length);", tools)
        Assert.Contains("return text.ToUpper();", tools)

        Dim vjsproj As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "SampleJS.vjsproj"))
        Assert.Contains("<VJSharp", vjsproj)
        Assert.Contains("Counter.jsl", vjsproj)
        Assert.Contains("Tools.jsl", vjsproj)
    End Sub

    <Fact>
    Public Sub ProjectOverTrialLinesRaisesTrialLimitAndWritesNothing()
        Dim dir As String = CopySample("Sample")
        Dim lines As New System.Text.StringBuilder("Public Module Big" & vbCrLf)
        For i As Integer = 1 To ModMain.TrialLines
            lines.Append("    Public Const C" & i & " As Integer = " & i & vbCrLf)
        Next
        lines.Append("End Module" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "Tools.vb"), lines.ToString())

        Dim project As New VBProjectFile(Path.Combine(dir, "Sample.vbproj"))
        Dim events As New ArrayList
        AddHandler project.ConversionEvent, Sub(eventType, o1, o2, msg) events.Add(eventType)
        project.DoConversion()

        Assert.Contains(ModConversionEventTypes.ConversionEventType.TrialLimitExceeded, events.ToArray())
        Assert.False(Directory.Exists(JSharpDirectory(dir)))
    End Sub

    <Fact>
    Public Sub ConvertsSnippetThroughVBScriptProject()
        ApplicationSettings.ConvertMidFunction = True
        Dim script As New VBScriptProject(New String() {"Sub Cut()", "Dim s As String = ""abc""", "s = Mid(s, 2, 1)", "End Sub"})
        script.DoConversion()
        Dim text As String = script.ConvertedText()
        Assert.Contains("String s = ""abc"";", text)
        Assert.Contains("s = s.Substring(1, 1);", text)
    End Sub

    <Fact>
    Public Sub ReadsProjectsOfSolution()
        Dim solution As New SolutionFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Sample.sln"))
        Assert.Equal(1, solution.ProjectDefinitions.Count)
        Dim definition As ProjectDefinition = CType(solution.ProjectDefinitions(0), ProjectDefinition)
        Assert.Equal("Sample", definition.ProjectName)
        Assert.True(definition.IsVBProject())
    End Sub

End Class
