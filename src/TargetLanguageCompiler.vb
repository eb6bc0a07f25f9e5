Imports System
Imports System.IO
Imports System.Collections
Imports System.CodeDom.Compiler

'''<summary>
'''Instances of this class compile converted code and then parse the errors and warnings
'''and use them to correct target lines until no further improvement is made.
'''</summary>
Public NotInheritable Class TargetLanguageCompiler
    Inherits VBProjectHelper

    '''<summary>
    '''The results from a compilation call.
    '''</summary>
    Private m_CompilerResults As CompilerResults
    ''' <summary>
    ''' Holds the results of the last compile. FixProject sorts and reads these errors, so
    ''' CompileProject must run first.
    ''' </summary>
    Public Property CompilerResults() As CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal Value As CompilerResults)
            m_CompilerResults = Value
        End Set
    End Property

    '''<summary>
    '''List of referenced assemblies that couldn't be found and referenced directly
    '''in a compilation.
    '''</summary>
    Private m_UnfoundAssemblies As ArrayList
    ''' <summary>
    ''' This list is rebuilt each time GetProjectAssemblyNames runs. It holds references that no
    ''' lookup could locate.
    ''' </summary>
    Public Property UnfoundAssemblies() As ArrayList
        Get
            Return m_UnfoundAssemblies
        End Get
        Set(ByVal Value As ArrayList)
            m_UnfoundAssemblies = Value
        End Set
    End Property

    '''<summary>
    '''The dir when the compile is called, so it can be reset afterwards.
    '''</summary>
    Private m_CurrentDir As String

    '''<summary>
    '''The CodeDom compiler parameters used.
    '''</summary>
    Private m_CompilerParameters As CodeDom.Compiler.CompilerParameters
    ''' <summary>
    ''' The parameters are built on first read only. Building them runs the reference search, which
    ''' changes the current directory and fills UnfoundAssemblies.
    ''' </summary>
    Public Property CompilerParameters() As CodeDom.Compiler.CompilerParameters
        Get
            If IsNothing(m_CompilerParameters) Then m_CompilerParameters = GenerateCompilerParameters()
            Return m_CompilerParameters
        End Get
        Set(ByVal Value As CodeDom.Compiler.CompilerParameters)
            m_CompilerParameters = Value
        End Set
    End Property

    '''<summary>
    '''The number of times this project has been compiled.
    '''This number is stored in the database.
    '''</summary>
    Private m_PassNbr As Integer = 0
    ''' <summary>
    ''' The setter also stores the value in the database, so every pass increment is persisted. A
    ''' value of 0 means the target project has not yet been located in the solution.
    ''' </summary>
    Public Property PassNbr() As Integer
        Get
            Return m_PassNbr
        End Get
        Set (ByVal Value As Integer)
            m_PassNbr = Value
            ModDatabase.UpdateProjectFinalPassNbr(Project.Id, Value)
        End Set
    End Property 'PassNbr


    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal project As VBProjectFile)
        MyBase.New(project)
    End Sub 'New


    '''<summary>
    '''The "new" EnvDTE automation project representing the target code.
    '''</summary>
    Private _targetProject As EnvDTE.Project
    Public Property TargetProject() As EnvDTE.Project
        Get
            Return _targetProject
        End Get
        Set(ByVal Value As EnvDTE.Project)
            _targetProject = Value
        End Set
    End Property

    Public Sub CompileAndFix()
        CompileProject()
        FixProject()
    End Sub 'CompileAndFix

    '''<summary>
    '''For the target language, generate a CodeDom CompilerParameters
    '''specifying how the future compiler calls for this project are to be made.
    '''</summary>
    Public Function GenerateCompilerParameters() As CodeDom.Compiler.CompilerParameters
        Dim compilerParms As New CodeDom.Compiler.CompilerParameters()
        ' The assembly is built in memory as a library, because only the errors and warnings are
        ' used.
        compilerParms.GenerateInMemory = True
        compilerParms.GenerateExecutable = False
        ' DEBUG and TRACE are always defined, before any project constants are added.
        compilerParms.CompilerOptions = "-D:DEBUG -D:TRACE"

        Dim dict As Hashtable = Project.DebugDefineConstants()
        If Not dict Is Nothing Then
            Dim name As String
            Dim value As String
            For Each name In dict.Keys
                value = CStr(dict(name))
                ' VS2005 constants are defined by name only, and those whose value is False are
                ' skipped. Older projects pass name=value. For example, X=False and Y=1 give "
                ' -D:Y" for VS2005 and " -D:X=False -D:Y=1" otherwise.
                If Project.IsVS2005() Then
                    If Not value.ToUpper = "FALSE" Then
                        compilerParms.CompilerOptions &= " -D:" & name
                    End If
                Else
                    compilerParms.CompilerOptions &= " -D:" & name & "=" & value
                End If
            Next name
        End If

        If Project.IsVS2005 Then
            compilerParms.TreatWarningsAsErrors = TargetTreatWarningsAsErrors2005
        Else
            compilerParms.TreatWarningsAsErrors = TargetTreatWarningsAsErrors
        End If

        Dim reference As String

        For Each reference In GetProjectAssemblyNames()
            compilerParms.ReferencedAssemblies.Add(reference)
        Next

        Return compilerParms
    End Function 'GenerateCompilerParameters

    '''<summary>
    '''Return a list of the target assembly references as strings.
    '''It should include all of the assemblies needed to compile the project.
    '''</summary>
    Private Function GetProjectAssemblyNames() As ArrayList
        Dim retval As New ArrayList
        UnfoundAssemblies = New ArrayList
        Dim rval As String
        Dim assemblyReference As AssemblyReference
        If Not Project.IsVBScriptProject Then
            ' The current directory is switched so that relative hint paths resolve from the
            ' project folder. CompileProjectWithFramework restores it after compiling.
            m_CurrentDir = Directory.GetCurrentDirectory
            Directory.SetCurrentDirectory(Project.Directory)
        End If
        For Each assemblyReference In Project.References.Contents
            ' AssemblyLocation is tried first. If it throws, the lookup falls through to the next
            ' method.
            Try
                rval = assemblyReference.AssemblyLocation
                GoTo Found
            Catch exc As Exception
            End Try
            ' References that carry both a project GUID and a package GUID use their FileName.
            If assemblyReference.ProjectGuid <> "" AndAlso assemblyReference.PackageGuid <> "" Then
                Try
                    rval = assemblyReference.FileName
                    GoTo Found
                Catch exc2 As Exception
                End Try
            End If
            ' Without a hint path, AssemblyName.dll is passed on as given.
            If IsNothing(assemblyReference.HintPath) Then
                rval = assemblyReference.AssemblyName & ".dll"
            Else
                Dim newpath As String
                Dim i As Integer
                newpath = assemblyReference.HintPath
                ' The search climbs up to nine parent folders. For example, "lib\a.dll" is tried
                ' as is, then "..\lib\a.dll", and so on up to nine "..\" prefixes.
                For i = 1 To 10
                    If File.Exists(newpath) Then
                        rval = newpath
                        GoTo Found
                    Else
                        newpath = "..\" + newpath
                    End If
                Next
                newpath = assemblyReference.HintPath
                ' The climb is retried with the system folder name swapped, first WINDOWS to WINNT
                ' and then the reverse.
                newpath = Replace(newpath, "\WINDOWS\", "\WINNT\")
                For i = 1 To 10
                    If File.Exists(newpath) Then
                        rval = newpath
                        GoTo Found
                    Else
                        newpath = "..\" + newpath
                    End If
                Next
                newpath = assemblyReference.HintPath
                newpath = Replace(newpath, "\WINNT\", "\WINDOWS\")
                For i = 1 To 10
                    If File.Exists(newpath) Then
                        rval = newpath
                        GoTo Found
                    Else
                        newpath = "..\" + newpath
                    End If
                Next
                ' A reference that is not found by any search is recorded in UnfoundAssemblies and
                ' left out.
                rval = ""
                UnfoundAssemblies.Add(assemblyReference)
            End If
Found:
            rval = Trim(rval)
            If rval.Length > 0 Then
                ' Trimmed results that are empty or just ".DLL" are skipped. ".DLL" is what an
                ' empty AssemblyName produces.
                If rval.ToUpper <> ".DLL" Then
                    ' A path is kept only if the sample code compiles with it as the sole
                    ' reference.
                    If AssemblyTest(rval) Then
                        retval.Add(rval)
                    End If
                End If
            End If
        Next
        Return retval
    End Function 'GetProjectAssemblyNames

    ''' <summary>
    ''' Compiles TargetSampleCode with only n referenced and prints each error to the console. It
    ''' returns True only when there are no errors, and False if the compile throws.
    ''' </summary>
    Private Function AssemblyTest(ByVal n As String) As Boolean
        Dim ccp As CodeDomProvider = NewTargetCodeProvider()
        Dim iccc As ICodeCompiler = ccp.CreateCompiler()
        Dim ccp2 As New CodeDom.Compiler.CompilerParameters
        ccp2.GenerateInMemory = True
        ccp2.GenerateExecutable = True
        ccp2.CompilerOptions = "-D:DEBUG -D:TRACE"
        ccp2.TreatWarningsAsErrors = TargetTreatWarningsAsErrorsAssemblyTest
        ccp2.ReferencedAssemblies.Add(n)

        Dim ccr As System.CodeDom.Compiler.CompilerResults
        Try
            ccr = iccc.CompileAssemblyFromSource(ccp2, TargetSampleCode)
        Catch exc As Exception
            Return False
        End Try

        For Each ce As System.CodeDom.Compiler.CompilerError In ccr.Errors
            System.Console.WriteLine(ce.ErrorNumber & " - " & ce.ErrorText)
        Next

        If ccr.Errors.Count = 0 Then Return True
        Return False

    End Function 'AssemblyTest

    ''' <summary>
    ''' COM exceptions from single items are ignored, and other item failures are reported. In both
    ''' cases the loop continues with the next item.
    ''' </summary>
    Public Sub RunCustomTool()
        Try
            Dim item As EnvDTE.ProjectItem
            For Each item In _targetProject.ProjectItems
                Dim vsi As VSLangProj.VSProjectItem = CType(item.Object, VSLangProj.VSProjectItem)
                Try
                    vsi.RunCustomTool()
                Catch exc As System.Runtime.InteropServices.COMException
                Catch exc As Exception
                    ModMain.HandleException(Project, exc)
                End Try
            Next
        Catch exc As System.Exception
            ModMain.HandleException(Project, exc)
        End Try
    End Sub

    Public Sub CompileProjectWithVSCompiler()
        Try
            ' The target project is located or added only on the first pass. Later passes reuse
            ' _targetProject.
            If PassNbr = 0 Then
                '
                'Using the EnvDTE automation extension model, add a project, 
                'configure it, compile it, and get the error output
                '
                _targetProject = Nothing
                Dim projFileName As String = Project.TargetDirectory & Project.TargetFileName
                Try
                    Try
                        ' A project already in the solution with the same full path is reused.
                        ' Otherwise the project is added from its file.
                        For Each p As EnvDTE.Project In Connect.applicationObject.Solution.Projects
                            If p.FullName = projFileName Then
                                _targetProject = p
                                Exit For
                            End If
                        Next
                    Catch exc1 As Exception
                        ModMain.HandleException(exc1)
                    End Try
                    If _targetProject Is Nothing Then _targetProject = Connect.applicationObject.Solution.AddFromFile(projFileName, False)
                Catch exc2 As Exception
                    ModMain.HandleException(exc2)
                End Try
            End If
            RunCustomTool()
            Try
                ' The Debug configuration is built and the call waits for the build to finish, so
                ' the output pane is complete before it is read.
                Connect.applicationObject.Solution.SolutionBuild.BuildProject("Debug", _targetProject.UniqueName, True)
            Catch exc3 As Exception
                ModMain.HandleException(exc3)
            End Try

            '
            'With the reference to the new project internally stored, extract the target
            'compiler output to get the warning and errors compiling the new project.
            '
            Dim win As EnvDTE.Window = Connect.applicationObject.DTE.Windows.Item(EnvDTE.Constants.vsWindowKindOutput)
            Dim outputwin As EnvDTE.OutputWindow = CType(win.Object, EnvDTE.OutputWindow)

            Dim outputList As New ArrayList
            For Each pane As EnvDTE.OutputWindowPane In outputwin.OutputWindowPanes
                If pane.Name = "Build" Then
                    Dim doc As EnvDTE.TextDocument = pane.TextDocument
                    ' All text of the Build pane is selected. Only lines containing VJS are kept
                    ' as compiler messages.
                    doc.Selection.SelectAll()

                    Dim lineNbr As Integer = 0
                    Dim s As String
                    Dim lines As String() = Split(doc.Selection.Text, vbCrLf)
                    For Each s In lines
                        If InStr(s, "VJS") > 0 Then
                            outputList.Add(s)
                        End If
                    Next
                    Exit For
                End If
            Next
            Me.CompilerResults = New CompilerResults(outputList, Project)
        Catch exc As Exception
            ModMain.HandleException(exc)
        End Try
    End Sub

    Public Sub CompileProjectWithFramework()

        '
        'Use the .NET Framework CodeDom compiler option to compile the 
        'code into the target language and get the error output.
        '
        Dim cdp As CodeDomProvider = NewTargetCodeProvider()
        Dim iccc As ICodeCompiler = cdp.CreateCompiler()
        Dim compilerParms As CodeDom.Compiler.CompilerParameters = CompilerParameters

        ' The CompilerParameters read above fills UnfoundAssemblies on first use, so this read
        ' must come before the loop.
        For Each assemblyReference As AssemblyReference In UnfoundAssemblies
            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CannotFindAssembly, _
            assemblyReference, _
            Nothing, _
            "Cannot find referenced assembly " + assemblyReference.HintPath)
        Next

        If Project.IsVBScriptProject Then
            ' VBScript projects compile their converted text from memory. All other projects
            ' compile their target files.
            Me.CompilerResults = New CompilerResults(iccc.CompileAssemblyFromSource(compilerParms, CType(Project, VBScriptProject).ConvertedText()), Project)
        Else
            Me.CompilerResults = New CompilerResults(iccc.CompileAssemblyFromFileBatch(compilerParms, Project.TargetFileNames()), Project)
        End If
        ' This restores the directory that GetProjectAssemblyNames changed.
        If Not Project.IsVBScriptProject Then
            Directory.SetCurrentDirectory(m_CurrentDir)
        End If
    End Sub

    '''<summary>
    '''Using the method and code specified for the target,
    '''compile the project and place the results in CompilerResults.
    '''</summary>
    Public Sub CompileProject()
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CompileStarted, Me, Nothing, "Compile Started")
        ' A script has no project file for Visual Studio to build; the code provider compiles
        ' its converted text.
        If ModJSharp.TargetUseVSCompiler AndAlso Not Project.IsVBScriptProject Then
            CompileProjectWithVSCompiler()
        Else
            CompileProjectWithFramework()
        End If
        PassNbr += 1
        ' The errors are stored on the project and in the files before the CompileEnded event is
        ' raised.
        Project.CompilerErrors = CompilerResults.CompilerErrors
        Project.StoreCompilerErrorsInFiles()
        Project.RaiseConversionEvent( _
            ModConversionEventTypes.ConversionEventType.CompileEnded, _
            CompilerResults, _
            Nothing, _
            "Warnings: " & CompilerResults.NumberWarnings().ToString() & ", Errors: " & CompilerResults.NumberErrors().ToString())
    End Sub 'CompileProject


    '''<summary>
    '''Iterate through all of the errors and fix them one at a time, starting
    '''with the ones that have the highest priority.  There is no guarantee
    '''that an error will be fixed, since the fix is often that the previous
    '''error cannot be corrected at all, or that another error cannot be corrected
    '''on related lines once the previous error has been corrected.
    '''</summary>
    Public Function FixProject() As Boolean

        'Reset some variables to restart the alternative code table.
        CompilerErrorCS0246.ErrorTextTable = New Hashtable
        CompilerErrorCS0122.MembersFixed = New Hashtable

        Dim retval As Boolean = False
        Dim currentErrorLineNbr As Integer = -1
        ' The errors are sorted so that higher-priority errors are fixed first.
        CompilerResults.CompilerErrors.SortErrors()
        Dim lineCountChanged As Integer = 0
        ForceRecompile = False
        Dim aCompilerError As CompilerError
        For Each aCompilerError In CompilerResults.CompilerErrors.Contents
            aCompilerError.Insert()

            'Only handle the error if its line number is different
            'from the line number of the previous error handled.
            If aCompilerError.CompilerError.Line <> currentErrorLineNbr Then
                'We only fix if no other fix succeeded on that line.

                'Call the fix method for the aCompilerError.  
                Dim Fixed As Boolean = aCompilerError.Fix()
                ' When a fix sets ForceRecompile, the loop stops, and the remaining errors wait
                ' for the next compile.
                If Fixed Then
                    retval = True
                    If ForceRecompile Then Exit For
                End If
                ' A line is marked as handled once a fix succeeds or the error reports available
                ' lines. An immediately following error on the same line is then skipped.
                If Fixed OrElse aCompilerError.AvailableLineCount > 0 Then
                    currentErrorLineNbr = aCompilerError.CompilerError.Line
                End If
                lineCountChanged += aCompilerError.AvailableLineCount
            End If
            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CompilerError, aCompilerError, Nothing, aCompilerError.CompilerError.ErrorText)
        Next aCompilerError

        ' The target files are rewritten only when at least one fix succeeded.
        If retval Then RewriteTargetLines()

        ' The result is True if anything was fixed or any error reported available lines.
        FixProject = retval Or lineCountChanged > 0

    End Function 'FixProject

    '''<summary>
    '''Write the changed target code lines to the target file.
    '''</summary>
    Public Sub RewriteTargetLines()
        Dim vbf As VBFile
        For Each vbf In Project.VbFiles.Values
            If Project.IsVBScriptProject Then
                CType(vbf, VBScriptFile).WriteTargetLinesToConvertedText()
            Else
                Try
                    ' Each target file is overwritten entirely. A failure is reported, and the
                    ' remaining files are still written.
                    Dim convertedFileWriter As New StreamWriter(vbf.CompleteTargetFileName)
                    vbf.WriteTargetLinesTo(convertedFileWriter)
                    convertedFileWriter.Close()
                Catch exc As Exception
                    ModMain.HandleException(exc)
                End Try
            End If
        Next
    End Sub 'RewriteTargetLines

    Public Sub WriteErrors()
    End Sub 'WriteErrors

    ''' <summary>
    ''' This flag is shared by all instances. FixProject resets it to False, and a fix that sets it
    ''' ends that fixing pass early.
    ''' </summary>
    Public Shared ForceRecompile As Boolean


End Class 'TargetLanguageCompiler
