''' <summary>
''' Runs a console batch conversion. Each argument is read as a project file, a solution file or a
''' project group name, and every project found is passed by id to the integer ConvertProject, which
''' checks it for problems and then converts it. The module-level project field both performs the
''' conversion and raises progress events, which ConversionEventHandler turns into a percentage
''' redrawn in place on the console line. Two counters, reset at the start of each run, tally
''' converted and rejected projects.
''' </summary>
Public Module ModCommandLine
    ''' <summary>
    ''' WithEvents lets the Handles clause below attach to this field. Assigning a new project moves
    ''' the event hookup to it, so only the current project's events are handled.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile

    ''' <summary>
    ''' Tallies of rejected and converted projects. They are reset in ProcessCommandLineArgs and
    ''' adjusted by the event handler when the trial limit is hit.
    ''' </summary>
    Private m_NotConverted As Integer
    Private m_Converted As Integer

    Public CommandArgs As String()

    Public Sub ProcessCommandLineArgs(ByVal args As String())
        Dim arg As String
        CommandArgs = args
        PrintAboutLine()
        m_Converted = 0
        m_NotConverted = 0
        For Each arg In args
            ' The argument is upper-cased before the Like test, so app.VbProj still matches
            ' *.VBPROJ. Anything that ends in neither .vbproj nor .sln is taken as a project group
            ' name, not as a path.
            If arg.ToUpper Like "*.VBPROJ" Then
                ConvertProject(arg)
            ElseIf arg.ToUpper Like "*.SLN" Then
                ConvertSolution(arg)
            Else
                ConvertProjectGroup(arg)
            End If
        Next
    End Sub

    Private Sub PrintAboutLine()
        Console.WriteLine("LorneRex VB.Net to C# Converter, Version " & ProgramVersion)
        Console.WriteLine()
    End Sub

    ''' <summary>
    ''' Problem detection runs first. A project with critical problems is counted as not converted
    ''' and never reaches DoConversion.
    ''' </summary>
    Private Sub ConvertProject(ByVal projectId As Integer)
        m_Project = New VBProjectFile(projectId)
        m_Project.FindVBCodeProblems(ProblemType.Conversion_Problem)
        If m_Project.HasCriticalProblems Then
            m_NotConverted += 1
            Console.WriteLine()
            Console.WriteLine("Project " & m_Project.FileName _
                    & " Has Critical Problems and Cannot be Converted")
        Else
            m_Project.DoConversion()
            m_Converted += 1
            Console.WriteLine()
            Console.WriteLine("Project " & m_Project.FileName _
                 & " Converted with " & CStr(m_Project.CompilerErrors.ContentsCount) & " Errors")

        End If
    End Sub

    Private Sub ConvertProject(ByVal projectName As String)
        Dim projectId As Integer
        ' No newline is written here, so the percentage shown by DisplayPctDone appears on the
        ' same line. The five trailing spaces are what its first backspaces move over.
        Console.Write("Converting Project " & projectName & Space(5))
        ' Lookup goes in three steps: by full path, then by name without its directory, then by
        ' inserting the file if it exists on disk. An id of 0 means that step failed.
        projectId = FindProject(projectName)
        If projectId = 0 Then
            projectId = FindProjectWithoutDirectory(projectName)
        End If
        If projectId = 0 Then
            If IO.File.Exists(projectName) Then
                projectId = InsertProject(projectName)
                If projectId = 0 Then
                    Console.WriteLine()
                    Console.WriteLine("There was a problem reading Project " _
                            & projectName)
                    m_NotConverted += 1
                    Exit Sub
                End If
            Else
                Console.WriteLine()
                Console.WriteLine("Error - Project " & projectName & " Not Found")
                m_NotConverted += 1
                Exit Sub
            End If
        End If
        ConvertProject(projectId)
    End Sub

    Private Sub ConvertSolution(ByVal solutionName As String)
        Dim solution As SolutionFile
        Dim projectDefinition As ProjectDefinition

        Console.WriteLine("Converting Projects in Solution " & solutionName)
        If Not IO.File.Exists(solutionName) Then
            Console.WriteLine()
            Console.WriteLine("Error - Solution " & solutionName & " Doesn't Exist")
            Exit Sub
        End If
        solution = New SolutionFile(solutionName)
        ' Each project in the solution goes through the string overload, so it gets the same
        ' lookup and insertion as a project named on the command line.
        For Each projectDefinition In solution.ProjectDefinitions
            ConvertProject(projectDefinition.ProjectFileName)
        Next
    End Sub

    Private Sub ConvertProjectGroup(ByVal projectGroupName As String)
        Dim projectGroupId As Integer
        Dim projectGroup As ProjectGroupTable
        Dim projectTable As ProjectTable

        Console.WriteLine("Converting Projects in Project Group " & projectGroupName)
        ' An id of 0 means the group name is unknown.
        projectGroupId = ProjectGroupTable.GetId(projectGroupName)
        If projectGroupId = 0 Then
            Console.WriteLine()
            Console.WriteLine("Error - Project Group " & projectGroupName & " Not Found")
            Exit Sub
        End If
        projectGroup = New ProjectGroupTable(projectGroupId)
        For Each projectTable In projectGroup.GetProjects
            ConvertProject(projectTable.Id)
        Next
    End Sub

    ''' <summary>
    ''' Writes one backspace per character of the new text and then the text itself. For example,
    ''' 42% is drawn by writing three backspaces followed by 42%, which overwrites the previous
    ''' value in place.
    ''' </summary>
    Private Sub DisplayPctDone(ByVal pct As Integer)
        Dim backSpaces As Integer
        Dim i As Integer
        Dim output As String
        output = pct.ToString & "%"
        backSpaces = output.Length
        For i = 1 To backSpaces
            Console.Write(ChrW(&H8))
        Next
        Console.Write(output)
    End Sub

    ''' <summary>
    ''' Any exception raised while handling an event is caught and ignored, so it does not propagate
    ''' back to the code that raised the event.
    ''' </summary>
    Public Sub ConversionEventHandler(ByVal eventtype As ModConversionEventTypes.ConversionEventType, _
            ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) _
            Handles m_Project.ConversionEvent
        Dim pctDone As Integer
        Try
            Select Case eventtype
                Case ConversionEventType.TrialLimitExceeded
                    Console.WriteLine()
                    Console.WriteLine("Error - Trial Limit of " & CStr(ModMain.TrialLines) & " Lines Exceeded")
                    m_NotConverted += 1
                    ' When this event is raised during DoConversion, ConvertProject still adds one
                    ' to m_Converted afterwards. This decrement cancels that increment, so the
                    ' project is counted only as not converted.
                    m_Converted -= 1
                    Exit Sub
                Case ConversionEventType.Exception
                Case ConversionEventType.ConversionDone
                    DisplayPctDone(100)
                Case ConversionEventType.PctDone
                    ' obj1 is treated as a fraction. For example, 0.456 times 100 gives 45.6,
                    ' which CInt rounds to 46. Values that would reach 100 are capped at 99, so
                    ' 100% appears only on ConversionDone.
                    pctDone = CInt(CDbl(obj1) * 100)
                    If pctDone > 99 Then pctDone = 99
                    DisplayPctDone(pctDone)
            End Select
        Catch ex As Exception
            ' eat rest for now
        End Try
    End Sub

End Module
