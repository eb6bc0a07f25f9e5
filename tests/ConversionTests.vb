''' <summary>
''' The conversion engine, driven as the converting window drives it.
''' </summary>
Public Class ConversionTests

    ''' <summary>
    ''' A copy of a project under tests/data in a new temporary folder, so a run writes nothing
    ''' into the checkout.
    ''' </summary>
    Friend Shared Function CopySample(ByVal name As String) As String
        ' The sample is looked up under data in the test output folder. Only the files directly in
        ' that folder are copied, not its subfolders.
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
        ' A GUID in the "N" format (32 hex digits, no hyphens) gives each call its own parent
        ' folder, so tests that copy the same sample never share or overwrite files.
        Dim target As String = Path.Combine(Path.GetTempPath(), "vbtojs-" & Guid.NewGuid().ToString("N"), name)
        ' CreateDirectory also creates the GUID parent folder, so the copy loop below has a
        ' target.
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        Return target
    End Function

    ''' <summary>
    ''' The converted files and the new J# project are expected in this subfolder of the VB
    ''' project's folder, under the name that ModJSharp.TargetLanguageDirectory gives.
    ''' </summary>
    Private Shared Function JSharpDirectory(ByVal dir As String) As String
        Return Path.Combine(dir, ModJSharp.TargetLanguageDirectory)
    End Function

    <Fact>
    Public Sub ConvertsSampleProjectToJSharp()
        ' ApplicationSettings is static and shared by all tests. Setting each flag this test
        ' relies on makes the expected output independent of which tests ran before.
        ApplicationSettings.ConvertLenFunction = True
        ApplicationSettings.ConvertUCaseFunction = True
        ApplicationSettings.CommentOutDeadCode = True
        Dim dir As String = CopySample("Sample")
        ' The converted project is compiled by the Visual Studio that runs the add-in.
        Connect.applicationObject = New VSHost.Dte
        ' VBProjectFile loads the copied project file, so the conversion reads and writes only
        ' inside the temporary folder.
        Dim project As New VBProjectFile(Path.Combine(dir, "Sample.vbproj"))
        Dim messages As New ArrayList
        ' Only CompileEnded events are kept, so messages holds one summary per build. The
        ' assertion below therefore counts the builds as well as checking their result.
        AddHandler project.ConversionEvent, Sub(eventType, o1, o2, msg) If eventType = ModConversionEventTypes.ConversionEventType.CompileEnded Then messages.Add(msg)
        ' Problems are looked for before converting. A critical problem in the sample would make
        ' the conversion results below meaningless, so that case fails here first.
        project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)
        Assert.False(project.HasCriticalProblems())
        project.DoConversion()
        ' One build, whose Build pane holds no J# compiler errors, ends the fix loop.
        Assert.Equal(New Object() {"Warnings: 0, Errors: 0"}, messages.ToArray())

        Dim counter As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "Counter.jsl"))
        Assert.Contains("public class Counter", counter)
        Assert.Contains("public int get_Count()", counter)
        Assert.Contains("public void set_Count(int Value)", counter)
        Assert.Contains("switch (kind)", counter)
        Assert.Contains("case 2:", counter)
        ' The text must hold no // at all, so Counter.jsl may contain neither a comment nor a
        ' commented-out line.
        Assert.DoesNotContain("//", counter)

        Dim tools As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "Tools.jsl"))
        Assert.Contains("public static int Total(int last)", tools)
        Assert.Contains("for (i = 1; i <= last; i++)", tools)
        Assert.Contains("while (sum > 100)", tools)
        ' Len(text) is expected as text.Length because ConvertLenFunction was set above. The
        ' property assignment is expected as a call to the set_Count accessor.
        Assert.Contains("c.set_Count(text.Length);", tools)
        ' UCase is expected as ToUpper because ConvertUCaseFunction was set above.
        Assert.Contains("return text.ToUpper();", tools)

        ' The J# project file is named after the VB project with JS appended and is written into
        ' the same J# folder as the converted files.
        Dim vjsproj As String = File.ReadAllText(Path.Combine(JSharpDirectory(dir), "SampleJS.vjsproj"))
        Assert.Contains("<VJSharp", vjsproj)
        Assert.Contains("Counter.jsl", vjsproj)
        Assert.Contains("Tools.jsl", vjsproj)
    End Sub

    <Fact>
    Public Sub ProjectOverTrialLinesRaisesTrialLimitAndWritesNothing()
        ' A fresh copy is used because Tools.vb is overwritten below, and the shared sample must
        ' stay unchanged for the other tests.
        Dim dir As String = CopySample("Sample")
        Dim lines As New System.Text.StringBuilder("Public Module Big" & vbCrLf)
        ' With TrialLines = N, the new Tools.vb has N + 2 lines once the Module and End Module
        ' lines are counted, which is past the limit even before the other files of the project.
        For i As Integer = 1 To ModMain.TrialLines
            lines.Append("    Public Const C" & i & " As Integer = " & i & vbCrLf)
        Next
        lines.Append("End Module" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "Tools.vb"), lines.ToString())

        Connect.applicationObject = New VSHost.Dte
        Dim project As New VBProjectFile(Path.Combine(dir, "Sample.vbproj"))
        Dim events As New ArrayList
        ' Every event type is recorded here, not just the compile summaries, so the test can find
        ' TrialLimitExceeded among them.
        AddHandler project.ConversionEvent, Sub(eventType, o1, o2, msg) events.Add(eventType)
        project.DoConversion()

        Assert.Contains(ModConversionEventTypes.ConversionEventType.TrialLimitExceeded, events.ToArray())
        ' The J# folder must not exist, which shows that no converted file was written once the
        ' limit was hit.
        Assert.False(Directory.Exists(JSharpDirectory(dir)))
    End Sub

    <Fact>
    Public Sub ConvertsSnippetThroughVBScriptProject()
        ApplicationSettings.ConvertMidFunction = True
        ' Each array element is one line of VB source, which is converted without any project
        ' file.
        Dim script As New VBScriptProject(New String() {"Sub Cut()", "Dim s As String = ""abc""", "s = Mid(s, 2, 1)", "End Sub"})
        script.DoConversion()
        Dim text As String = script.ConvertedText()
        Assert.Contains("String s = ""abc"";", text)
        ' VB's Mid counts from 1 and Substring counts from 0, so Mid(s, 2, 1) becomes Substring(1,
        ' 1). For "abc" both give "b".
        Assert.Contains("s = s.Substring(1, 1);", text)
    End Sub

    ''' <summary>
    ''' Built-in calls side by side, ReDim, assignments that need a cast, member access after CType
    ''' and an empty array creation, in Try Code. The conversion runs on a background thread, so a
    ''' hang fails the test instead of stalling the run.
    ''' </summary>
    <Fact>
    Public Sub ConvertsBuiltInCallsReDimCastsAndMemberAccess()
        ApplicationSettings.ConvertLeftFunction = True
        ApplicationSettings.ConvertRightFunction = True
        ApplicationSettings.ConvertLenFunction = True
        ApplicationSettings.ConvertSplitFunction = True
        ApplicationSettings.ConvertJoinFunction = True
        ApplicationSettings.ConvertUBoundFunction = True
        ApplicationSettings.ConvertMidFunction = True
        Dim script As New VBScriptProject(New String() {"Public Class W", _
            "Private m_List As New System.Collections.ArrayList", _
            "Public Function A(ByVal s As String, ByVal n As Integer) As String", "Return Left(s, 1) & Right(s, 1)", "End Function", _
            "Public Function B(ByVal s As String, ByVal n As Integer) As String", "Return Len(s) + Len(s) & """"", "End Function", _
            "Public Function C(ByVal s As String, ByVal n As Integer) As String", "Dim parts() As String = Split(s, "","")", _
            "Return Join(parts, "";"") & CStr(UBound(parts))", "End Function", _
            "Public Sub D(ByVal s As String, ByVal n As Integer)", "Dim result() As String", "ReDim result(n - 1)", "ReDim Preserve result(9)", _
            "Dim d As Double", "d = 3", "Dim m As Decimal", "m = 0", "s &= Chr(65 + n)", "Dim k() As Integer = New Integer(4) {}", "End Sub", _
            "Public Function E() As String", "Return CType(m_List, System.Collections.ArrayList).Count.ToString()", "End Function", _
            "Public Sub F(ByVal s As String, ByVal n As Integer)", "Dim c As Char = Chr(11)", "Dim p() As String = Split(s, ""'"")", _
            "Dim q() As String = Split(s, vbCrLf)", "Mid(s, (n), 2) = ""xy""", "Dim i As Integer = Shell(""notepad"")", "Dim l As Long = CLng(s)", "End Sub", _
            "End Class"})
        ' Console output is captured during the conversion so that the last assertion can check
        ' that nothing printed an exception.
        Dim console As New StringWriter
        Dim text As String = Nothing
        System.Console.SetOut(console)
        ' The lambda assigns the local text, which is read only after Join shows that the thread
        ' has ended.
        Dim worker As New Threading.Thread(Sub()
                                               script.DoConversion()
                                               text = script.ConvertedText()
                                           End Sub)
        ' As a background thread, a conversion that hangs cannot keep the test process alive after
        ' the run.
        worker.IsBackground = True
        worker.Start()
        ' Join waits at most 60000 ms, that is 60 seconds. It returns False if the thread is still
        ' running, and the assertion below then fails.
        Dim finished As Boolean = worker.Join(60000)
        ' Standard output is restored before any assertion can fail, so a failure never leaves
        ' later tests writing into the StringWriter. AutoFlush makes their output appear at once.
        System.Console.SetOut(New StreamWriter(System.Console.OpenStandardOutput()) With {.AutoFlush = True})
        Assert.True(finished, "The conversion did not end.")

        ' The Min calls keep Substring within range for short strings, as VB's Left and Right
        ' allow. For s = "abc" the result is "a" + s.Substring(3 - 1), which gives "ac".
        Assert.Contains("return s.Substring(0, System.Math.Min(s.Length, 1)) + s.Substring(s.Length - System.Math.Min(s.Length, 1));", text)
        Assert.Contains("return s.Length + s.Length + """";", text)
        Assert.Contains("return string.Join("";"", parts) + (parts.Length - 1).ToString();", text)
        ' ReDim names the upper bound, so the length is that bound + 1: ReDim result(n - 1) gives
        ' n elements.
        Assert.Contains("result = new String[n-1 + 1];", text)
        ' ReDim Preserve result(9) needs 10 elements, and the old contents are copied into the new
        ' array.
        Assert.Contains("result = (String[]) Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array) result, new String[10]);", text)
        Assert.Contains("d = (double)(3);", text)
        Assert.Contains("m = (System.Decimal)(0);", text)
        Assert.Contains("s += (String)(Strings.Chr(65 + n));", text)
        ' New Integer(4) {} also names the upper bound 4, which gives 5 elements.
        Assert.Contains("int[] k = new int[5];", text)
        Assert.Contains("return ((System.Collections.ArrayList) m_List).get_Count().ToString();", text)
        ' Chr(11) becomes a char literal in hex escape form, since 11 is 0x0B.
        Assert.Contains("char c = '\u000B';", text)
        ' A one-character separator becomes a String.Split on a char. The two-character vbCrLf
        ' below stays a call to VB's Strings.Split.
        Assert.Contains("String[] p = s.Split('\'');", text)
        Assert.Contains("String[] q = Microsoft.VisualBasic.Strings.Split(s, ""\r\n"", -1, Microsoft.VisualBasic.CompareMethod.Binary);", text)
        ' The Mid statement becomes a MidStmtStr call, and the parentheses around n are dropped.
        Assert.Contains("StringType.MidStmtStr(s, n, 2, ""xy"");", text)
        Assert.Contains("Interaction.Shell(""notepad"", 2, false, -1);", text)
        Assert.Contains("long l = System.Convert.ToInt64(s);", text)
        Assert.DoesNotContain("Exception", console.ToString())
    End Sub

    ''' <summary>
    ''' Declarations, literals and blocks that came out as invalid J# or lost their code.
    ''' </summary>
    <Fact>
    Public Sub ConvertsDeclarationsLiteralsAndNestedBlocks()
        Dim script As New VBScriptProject(New String() {"#Const TRACE = False", "Public Class G", _
            "Implements System.IDisposable", "Implements System.ICloneable", _
            "Public Enum E", "A = 5", "B = 2", "C", "End Enum", _
            "Public Delegate Function Names(ByVal a As Integer) As String()", _
            "Declare Function GetTickCount Lib ""kernel32"" ()", _
            "Private m_A() As Integer", _
            "Public ReadOnly Property Items() As Integer()", "Get", "Items = m_A", "End Get", "End Property", _
            "Public ReadOnly Property Copy As Integer()", "Get", "Return m_A", "End Get", "End Property", _
            "Public Class Inner", "Private m_B As Integer = Count", "Public Sub New()", "m_B = 5", "End Sub", _
            "Public ReadOnly Property Count() As Integer", "Get", "Return 1", "End Get", "End Property", "End Class", _
            "Public Function F(ByVal x As Integer, ByVal a As Boolean, ByVal b As Boolean) As Double", _
            "Dim theorem As Integer = 2", "Dim d As Double = 1.5E-3", "Dim t As Date = #1/2/2003#", _
            "Dim w(Math.Max(2, 3)) As Integer", _
            "If a Then If b Then x = 1 Else x = 2 Else x = 3", _
            "Select Case x", "Case = 7", "Return 1", "End Select", _
            "For Each i As Integer In w", "For Each x In w", "Next", "Next", _
            "Return d * theorem", "End Function", "End Class"})
        script.DoConversion()
        Dim text As String = script.ConvertedText()
        ' C has no value of its own, so it follows B = 2 and becomes 3.
        Assert.Contains("public static final int C = 3;", text)
        Assert.Contains("public delegate String[] Names(int a);", text)
        Assert.Contains("public static native Object GetTickCount();", text)
        ' Assigning to the property's own name, as in Items = m_A, is expected to go through a
        ' local returnValue variable.
        Assert.Contains("int[] returnValue;", text)
        ' Splitting the text on "public Inner()" gives one piece more than it has occurrences, so
        ' exactly one constructor of Inner must be written.
        Assert.Equal(1, Split(text, "public Inner()").Length - 1)
        Assert.Contains("int theorem = 2;", text)
        Assert.Contains("double d = 1.5E-3;", text)
        ' The date literal #1/2/2003# is parsed with the invariant culture, so the month/day order
        ' does not depend on the machine's culture.
        Assert.Contains("DateTime t = DateTime.Parse(""1/2/2003"", System.Globalization.CultureInfo.get_InvariantCulture());", text)
        ' Dim w(Math.Max(2, 3)) names the upper bound, so 1 is added to get the length: 3 + 1 = 4
        ' elements.
        Assert.Contains("int[] w = new int[System.Math.Max(2, 3) + 1];", text)
        ' In the one-line nested If, x = 3 belongs to the outer Else. It must survive, and no Else
        ' keyword may be left in the output.
        Assert.Contains("x = 3;", text)
        Assert.DoesNotContain("Else", text)
        Assert.Contains("case 7:", text)
        Assert.Contains("#undef TRACE", text)
        Assert.Contains("public class G implements System.IDisposable, System.ICloneable", text)
        Assert.Contains("public int[] get_Copy()", text)
        ' Each For Each gets an enumerator named after its loop variable. The inner loop reuses
        ' the existing x rather than declaring a new one.
        Assert.Contains("int i = System.Convert.ToInt32(i_Enumerator.get_Current());", text)
        Assert.Contains("x = System.Convert.ToInt32(x_Enumerator.get_Current());", text)
    End Sub

    ''' <summary>
    ''' A J# compiler error, as the Build pane lists it, repaired in the converted line it names.
    ''' </summary>
    <Fact>
    Public Sub FixesConvertedLineFromCompilerError()
        Dim script As New VBScriptProject(New String() {"Public Sub Box(ByVal n As Integer)", "Dim o As Object", "o = n", "End Sub"})
        script.DoConversion()
        ' The converted text is split into lines so the error below can name the same line and
        ' column that a compiler would report.
        Dim lines() As String = Split(script.ConvertedText(), vbCrLf)
        ' FindIndex counts from 0, and compiler lines count from 1, so 1 is added.
        Dim lineNbr As Integer = Array.FindIndex(lines, Function(l) l.Trim() = "o = n;") + 1
        ' The column is also counted from 1. For the line "    o = n;", IndexOf("n;") is 8, so the
        ' column is 9.
        Dim column As Integer = lines(lineNbr - 1).IndexOf("n;") + 1
        Dim compiler As New TargetLanguageCompiler(script)
        ' A single line in the Build pane's format stands in for a real build, so FixProject works
        ' from this error alone.
        compiler.CompilerResults = New CompilerResults(New ArrayList(New String() {"Script.jsl(" & lineNbr & "," & column & "): error VJS1301: Type 'int' cannot be converted to 'Object'"}), script)
        Assert.True(compiler.FixProject())
        ' The int is boxed with an explicit cast at the position that the error named.
        Assert.Contains("o = (System.Int32) (n) ;", script.ConvertedText())
    End Sub

    <Fact>
    Public Sub ReadsProjectsOfSolution()
        ' The solution is only read, so it is opened in the output folder and not copied.
        Dim solution As New SolutionFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Sample.sln"))
        Assert.Equal(1, solution.ProjectDefinitions.Count)
        Dim definition As ProjectDefinition = CType(solution.ProjectDefinitions(0), ProjectDefinition)
        Assert.Equal("Sample", definition.ProjectName)
        Assert.True(definition.IsVBProject())
    End Sub

End Class
