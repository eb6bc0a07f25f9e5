' Describes one reference of a project being converted and lazily loads the assembly behind it.
' The Assembly property is the entry point: on its first read it raises a loading event, marks
' loading as tried, and picks one loader: LoadProjectReference for project references, the
' solution and .vbproj search when package and project GUIDs are set, the interop, ActiveX, GAC
' and type-library route when a Guid is set, and otherwise FileName, HintPath and then the simple
' name. The GUID-based loaders record the path they loaded in FileName. ToTargetLanguage writes
' the reference back as a project-file Reference element.
Option Explicit On 


Imports System.Reflection
Imports System.Xml
Imports System.IO
Imports System.Text

Public NotInheritable Class AssemblyReference
    Inherits VBConverterObject
    'Udated For VB2003/JSharp
    'added support for AXImp tool with VB2003
    'addded support for referncing GACed assemblies

    Public Property Include As String
    ''' <summary>
    ''' When True, Assembly skips every GUID and path check and loads through LoadProjectReference,
    ''' which treats Include as the path of the referenced project file.
    ''' </summary>
    Public Property IsProjectReference As Boolean

    Private m_ManuallyAdded As Boolean = False
    Public Property ManuallyAdded As Boolean
        Get
            Return m_ManuallyAdded
        End Get
        Set(ByVal Value As Boolean)
            m_ManuallyAdded = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the GUID-based loaders to the file they loaded; when already set on a plain
    ''' reference, Assembly tries it before HintPath, and the older output form writes it as
    ''' HintPath for package/project references.
    ''' </summary>
    Private m_FileName As String
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Together with PackageGuid, a non-empty value with an empty Guid sends loading through the
    ''' solution and project search.
    ''' </summary>
    Private m_ProjectGuid As String
    Public Property ProjectGuid() As String
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As String)
            m_ProjectGuid = Value
        End Set
    End Property

    Private m_PackageGuid As String
    Public Property PackageGuid() As String
        Get
            Return m_PackageGuid
        End Get
        Set(ByVal Value As String)
            m_PackageGuid = Value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty Guid sends loading down the COM interop route and also names the per-Guid folder
    ''' where generated interop assemblies are kept.
    ''' </summary>
    Private m_Guid As String
    Public Property Guid() As String
        Get
            Return m_Guid
        End Get
        Set(ByVal Value As String)
            m_Guid = Value
        End Set
    End Property

    Private m_VersionMajor As String
    Public Property VersionMajor() As String
        Get
            Return m_VersionMajor
        End Get
        Set(ByVal Value As String)
            m_VersionMajor = Value
        End Set
    End Property

    Private m_VersionMinor As String
    Public Property VersionMinor() As String
        Get
            Return m_VersionMinor
        End Get
        Set(ByVal Value As String)
            m_VersionMinor = Value
        End Set
    End Property

    Private m_Lcid As String
    Public Property Lcid() As String
        Get
            Return m_Lcid
        End Get
        Set(ByVal Value As String)
            m_Lcid = Value
        End Set
    End Property

    ''' <summary>
    ''' The value aximp, compared case-sensitively, turns on the ActiveX handling in
    ''' LoadAssemblyFromInteropDll.
    ''' </summary>
    Private m_WrapperTool As String
    Public Property WrapperTool() As String
        Get
            Return m_WrapperTool
        End Get
        Set(ByVal Value As String)
            m_WrapperTool = Value
        End Set
    End Property

    ''' <summary>
    ''' Used as the file-name stem in every lookup, as the simple name for partial-name loading,
    ''' and, for aximp references, as the key in the project's import definitions.
    ''' </summary>
    Private m_Name As String
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Private m_AssemblyName As String
    Public Property AssemblyName() As String
        Get
            Return m_AssemblyName
        End Get
        Set(ByVal Value As String)
            m_AssemblyName = Value
        End Set
    End Property

    ''' <summary>
    ''' Assembly may replace this with a \WINNT\ form of the path when the \WINDOWS\ form is
    ''' missing.
    ''' </summary>
    Private m_HintPath As String
    Public Property HintPath() As String
        Get
            Return m_HintPath
        End Get
        Set(ByVal Value As String)
            m_HintPath = Value
        End Set
    End Property

    Private m_Project As VBProjectFile
    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Private m_ExternalAssembly As ExternalAssembly
    ''' <summary>
    ''' Set before any loader runs, so a load that fails or throws is not retried on later reads of
    ''' Assembly.
    ''' </summary>
    Private m_TriedToLoadAssembly As Boolean = False

    '----------
    'For Visual Studio 2005 projects, the reference element looks
    'much different from earlier versions of Visual Studio.
    'The VBProjectFile should have loaded all the references
    'into this AssemblyReferenceCollection.  For Visual Studio 2005
    'projects, the Include attribute of each reference element 
    'will give the AssemblyName, and (if I'm not mistaken), will
    'fully specify that reference.

    Private Function LoadAssemblyFromPackageAndProjectGuids() As Assembly
        ' The solution lookup matches on both GUIDs and is tried first; the directory search below
        ' is the fallback when there is no solution, no matching project or no built output file.
        ' Any exception, including one from a missing Project, is reported and yields Nothing.
        Try
            Dim assy As Assembly
            Dim sln As SolutionFile = Project.SolutionFile
            If Not sln Is Nothing Then
                Dim prj As VBProjectFile
                prj = sln.FindProject(PackageGuid, ProjectGuid)
                If Not prj Is Nothing Then
                    Dim outputFile As String
                    outputFile = prj.OutputFileName
                    If File.Exists(outputFile) Then
                        assy = System.Reflection.Assembly.LoadFile(outputFile)
                        FileName = outputFile
                        Return assy
                    End If
                End If
            End If
            ' Fallback search of .vbproj files around the current directory; unlike the solution
            ' lookup it can also match on Name.
            Dim proj As VBProjectFile = FindProjectFileForGuid(ProjectGuid)
            If Not proj Is Nothing Then
                Dim outputFile As String
                outputFile = proj.OutputFileName
                If File.Exists(outputFile) Then
                    assy = System.Reflection.Assembly.LoadFile(outputFile)
                    FileName = outputFile
                    Return assy
                End If
            End If
            Return Nothing
        Catch e As Exception
            HandleException(Project, e)
            Return Nothing
        End Try
    End Function

    Private Function FindProjectFileForGuid(ByVal guidToFind As String) As VBProjectFile
        ' Starts from the process's current directory, not the project's, and climbs one parent
        ' per pass, rescanning each ancestor's whole subtree; the drive root itself is never
        ' scanned because the loop stops once dir equals it.
        Dim dir As String = Directory.GetCurrentDirectory()
        Do While dir <> Directory.GetDirectoryRoot(dir)
            'loop over all the projects under this directory until a project with a matching name or GUID is found
            For Each projectFile As String In GetProjectFilesUnderDir(dir)
                ' Each candidate is parsed as a project file and the first one in scan order whose
                ' assembly name equals Name or whose GUID matches is returned, so an earlier name
                ' match beats a later GUID match.
                Dim proj As New VBProjectFile(projectFile)
                If Name = proj.AssemblyName OrElse proj.ProjectGuid = guidToFind Then
                    Return proj
                End If
            Next
            dir = Directory.GetParent(dir).FullName
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first collection of every .vbproj path in dir and all of its subfolders; an exception
    ''' from an unreadable folder rises to the Try in LoadAssemblyFromPackageAndProjectGuids.
    ''' </summary>
    Private Function GetProjectFilesUnderDir(ByVal dir As String) As ArrayList
        Dim projs As New ArrayList
        For Each str As String In Directory.GetFiles(dir, "*.vbproj")
            projs.Add(str)
        Next
        For Each str As String In Directory.GetDirectories(dir)
            projs.AddRange(GetProjectFilesUnderDir(str))
        Next
        Return projs
    End Function

    ''' <summary>
    ''' Tries, in order: the ActiveX wrapper in the project's bin folder,
    ''' bin\Interop.&lt;Name&gt;.dll, a GAC folder named Name or Microsoft.&lt;Name&gt;, and last an
    ''' interop assembly converted from the Guid's type library into a per-Guid cache folder. The
    ''' first file found that loads wins; any exception is reported and yields Nothing.
    ''' </summary>
    Private Function LoadAssemblyFromInteropDll() As Assembly
        Try
            'first if this is a VB2003 project and the ref was added by AXImp then make sure the DLLs are named correctly from the start
            If WrapperTool = "aximp" AndAlso Not Project.ImportDefinitions.ContainsKey(Name) Then Project.ImportDefinitions.Add(Name, Name)
            ' Names starting with AX in any case are treated as ActiveX wrappers; dropping those
            ' two letters gives the library stem, so AxFoo looks for bin\AxInterop.Foo.dll and
            ' bin\Interop.Foo.dll.
            If WrapperTool = "aximp" AndAlso Left(Name, 2).ToUpper = "AX" Then
                Dim axFile As String = Project.Directory & "\bin\" & "AxInterop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                If File.Exists(axFile) Then
                    Dim interopFile As String = Project.Directory & "\bin\" & "Interop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                    If File.Exists(interopFile) Then
                        ' The plain interop dll is copied to the application startup path only
                        ' when no copy exists there yet, before the wrapper itself is loaded.
                        Dim afile As String = ApplicationStartupPath() & "Interop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                        If Not File.Exists(afile) Then CopyFile(interopFile, afile)
                    End If
                    Dim assy As Assembly = System.Reflection.Assembly.LoadFile(axFile)
                    If Not assy Is Nothing Then
                        FileName = axFile
                        Return assy
                    End If
                End If
            End If

            ' Reached for non-ActiveX references or when the AxInterop file is missing: Name Foo
            ' looks for bin\Interop.Foo.dll.
            Dim f As String = Project.Directory & "\bin\" & "Interop." & Name & ".dll"
            If File.Exists(f) Then
                Dim interopAssembly As Assembly
                interopAssembly = System.Reflection.Assembly.LoadFile(f)
                If Not interopAssembly Is Nothing Then
                    FileName = f
                    Return interopAssembly
                End If
            End If

            ' GAC lookup under GACPath() plus Name, or, when that folder is missing, plus
            ' Microsoft.<Name> with the wanted file name prefixed to match; for Name Foo the file
            ' sought is FOO.DLL or MICROSOFT.FOO.DLL, compared in upper case.
            Dim dir As String = GACPath() & Name & "\"
            Dim fil As String = Name.ToUpper() & ".DLL"
            If Not Directory.Exists(dir) Then
                dir = GACPath() & "Microsoft." & Name & "\"
                fil = "MICROSOFT." & fil
            End If

            If Directory.Exists(dir) Then
                ' Every subfolder is scanned and the first file whose last path segment matches is
                ' loaded, so the choice among several subfolders follows directory enumeration
                ' order.
                For Each str As String In Directory.GetDirectories(dir)
                    For Each s As String In Directory.GetFiles(str)
                        f = s
                        Dim ary As String() = Split(f, "\")
                        If ary(UBound(ary)).ToUpper = fil Then
                            Dim gacAssembly As Assembly = System.Reflection.Assembly.LoadFile(f)
                            If Not gacAssembly Is Nothing Then
                                FileName = f
                                Return gacAssembly
                            End If
                        End If
                    Next
                Next
            End If

            'This next section deals with a COM Dll that has not been registered on a developer machine
            'Automation will not work on a machine to actually run the code without the COM dll being registered.
            dir = ApplicationDataPath() & Guid & "\"
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            f = dir & Name & ".dll"

            ' Conversion runs only when no generated dll is cached yet, so later runs reuse the
            ' earlier output.
            If Not File.Exists(f) Then
                Dim typeLibName As String = GetTypeLibNameForGuid(Guid)
                If typeLibName = "" Then Return Nothing
                Dim importer As New TypeLibImporter(typeLibName)
                If importer Is Nothing Then Return Nothing
                importer.ConvertToAssembly(Name & ".dll", dir)
            End If

            Dim assembly2 As Assembly
            ' If conversion left no file at f, LoadFile throws and the Catch reports it and
            ' returns Nothing.
            assembly2 = System.Reflection.Assembly.LoadFile(f)
            FileName = f
            Return assembly2

        Catch e As Exception
            HandleException(Project, e)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Best-effort load by simple name: partial-name loading first, then bin\, bin\Debug\ and
    ''' bin\Release\ relative to the current directory. Every failure is swallowed; the first
    ''' non-Nothing result is returned, or Nothing when all four miss or simpleName is Nothing.
    ''' </summary>
    Private Function LoadAssemblyFromName(ByVal simpleName As String) As Assembly
        Dim loaded As Assembly = Nothing

        If simpleName Is Nothing Then Return Nothing

        Try
            loaded = System.Reflection.Assembly.LoadWithPartialName(simpleName)
        Catch
        End Try
        If Not loaded Is Nothing Then Return loaded

        Try
            loaded = System.Reflection.Assembly.LoadFrom("bin\" & simpleName & ".dll")
        Catch e As Exception
        End Try
        If Not loaded Is Nothing Then Return loaded

        Try
            loaded = System.Reflection.Assembly.LoadFrom("bin\Debug\" & simpleName & ".dll")
        Catch e As Exception
        End Try
        If Not loaded Is Nothing Then Return loaded

        Try
            loaded = System.Reflection.Assembly.LoadFrom("bin\Release\" & simpleName & ".dll")
        Catch e As Exception
        End Try

        Return loaded
    End Function

    ''' <summary>
    ''' Loads the referenced project's built output found by ProjectReferenceAssemblyName. When that
    ''' path is empty or won't load, the error is reported and m_ExternalAssembly is returned, which
    ''' is still Nothing on the first read of Assembly, so a failed project reference leaves
    ''' Assembly returning Nothing rather than a wrapper.
    ''' </summary>
    Private Function LoadProjectReference() As ExternalAssembly
        Try
            Dim assemblyFile As String = ProjectReferenceAssemblyName()
            Dim assy As Assembly = Nothing
            Try
                assy = System.Reflection.Assembly.LoadFrom(assemblyFile)
            Catch e As Exception
                HandleException(e)
            End Try
            If Not assy Is Nothing Then Return New ExternalAssembly(assy)
            Return m_ExternalAssembly
        Catch e As Exception
            HandleException(e)
            Return m_ExternalAssembly
        End Try
    End Function

    Public Function ProjectReferenceAssemblyName() As String
        ' Treats Include as the path of the referenced project file and reads its OutputType,
        ' AssemblyName and every OutputPath. Each candidate is the directory part plus OutputPath
        ' plus AssemblyName: directory C:\src\Lib\, OutputPath bin\Debug\, AssemblyName Lib and
        ' OutputType Library give C:\src\Lib\bin\Debug\Lib.dll, while any other OutputType gives
        ' .exe. The first candidate that exists and loads is returned.
        Try
            Dim FileName As String
            Dim OutputFileName As String
            Dim PathToFile As String
            Dim doc As New XmlDocument
            Dim node As XmlNode
            Dim nodes As ArrayList
            Dim FileIndex As Integer
            Dim AssyName As String = Name

            If File.Exists(Include) Then
                Try
                    doc.Load(Include)
                Catch e As Exception
                    HandleException(e)
                    Return ""
                End Try
                Dim OutputType As String = XmlNodeInnerText(doc, "OutputType")
                AssyName = XmlNodeInnerText(doc, "AssemblyName")
                nodes = XmlNodesNamed(doc, "OutputPath")
                FileIndex = ModMain.InStrLast(Include, "\")
                PathToFile = ""
                ' A zero position counts as False and leaves PathToFile empty, which skips both
                ' the OutputPath candidates and the directory climb below.
                If FileIndex Then
                    PathToFile = Microsoft.VisualBasic.Left(Include, FileIndex)
                    For Each node In nodes
                        OutputFileName = PathToFile & node.InnerText & AssyName
                        If OutputType = "Library" Then
                            OutputFileName = OutputFileName & ".dll"
                        Else
                            OutputFileName = OutputFileName & ".exe"
                        End If
                        If File.Exists(OutputFileName) Then
                            Dim outputAssembly As Assembly = System.Reflection.Assembly.LoadFrom(OutputFileName)
                            If Not outputAssembly Is Nothing Then Return OutputFileName
                        End If
                    Next node
                End If
                ' Fallback looks for Name.dll, using Name rather than the AssemblyName read from
                ' the file, in PathToFile's subtree and then in each parent's subtree; reaching
                ' the root without a hit returns an empty string.
                FileName = Name & ".dll"
                If PathToFile <> "" Then
                    Do
                        OutputFileName = SearchSubDirectoriesForFile(PathToFile, FileName)
                        If OutputFileName <> "" Then Exit Do
                        Dim parentInfo As DirectoryInfo = Directory.GetParent(PathToFile)
                        If parentInfo Is Nothing Then Return ""
                        Dim parent As String = parentInfo.FullName
                        If parent = PathToFile Then Return ""
                        PathToFile = parent
                    Loop
                    Dim assembly2 As Assembly
                    assembly2 = System.Reflection.Assembly.LoadFrom(OutputFileName)
                    If Not assembly2 Is Nothing Then Return OutputFileName
                End If
            End If
            Return ""
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    Public ReadOnly Property Assembly() As ExternalAssembly
        Get
            Try
                ' Later reads return the cache, even after a failed load, because
                ' m_TriedToLoadAssembly is set before any loader starts.
                If m_ExternalAssembly Is Nothing AndAlso _
                    m_TriedToLoadAssembly = False Then
                    If Not Project Is Nothing Then _
                        Project.RaiseConversionEvent(ConversionEventType.LoadingAssembly, Me, Nothing, "Loading Assembly " & Name)
                    m_TriedToLoadAssembly = True

                    Dim ass As Assembly = Nothing

                    ' Project references return here and skip the wrapping at the end, so their
                    ' result may be Nothing.
                    If IsProjectReference Then
                        m_ExternalAssembly = LoadProjectReference()
                        Return m_ExternalAssembly
                    End If

                    ' Empty Guid with both package and project GUIDs uses the solution/project
                    ' search; empty Guid otherwise tries FileName, HintPath, then Name; a
                    ' non-empty Guid uses the interop route.
                    If Guid = "" Then
                        If PackageGuid <> "" AndAlso ProjectGuid <> "" Then
                            ass = LoadAssemblyFromPackageAndProjectGuids()
                        Else


                            'if there is a file name specifed then try to load it
                            If Not FileName Is Nothing Then
                                Try
                                    ass = System.Reflection.Assembly.LoadFile(FileName)
                                Catch
                                End Try
                            End If

                            'if that didn't work then try to laod by HintPath
                            If ass Is Nothing AndAlso Not HintPath Is Nothing AndAlso HintPath <> "" Then
                                ' A missing HintPath containing \WINDOWS\ is switched to its
                                ' \WINNT\ form, and the property updated, only when that file
                                ' exists; otherwise the original path is tried and may fail
                                ' quietly.
                                If Not File.Exists(HintPath) AndAlso InStr(HintPath, "\WINDOWS\") Then
                                    Dim str As String = HintPath.Replace("\WINDOWS\", "\WINNT\")
                                    If File.Exists(str) Then HintPath = str
                                End If
                                Try
                                    ass = System.Reflection.Assembly.LoadFrom(HintPath)
                                Catch
                                End Try
                            End If

                            'if that didn't work then try by name
                            If ass Is Nothing Then
                                ass = LoadAssemblyFromName(Name)
                            End If

                        End If

                    Else
                        ass = LoadAssemblyFromInteropDll()
                    End If
                    ' Every non-project route passes its result, even Nothing, to a new
                    ' ExternalAssembly, which becomes the cache.
                    m_ExternalAssembly = New ExternalAssembly(ass)
                End If

                Return m_ExternalAssembly
            Catch e As Exception
                HandleException(Project, e)
                Return m_ExternalAssembly
            End Try
        End Get
    End Property

    ''' <summary>
    ''' VS2005 projects get a self-closing Reference whose only attribute is Include set to
    ''' AssemblyName; older projects get one attribute per non-empty field, each on its own indented
    ''' line, then a closing /&gt;. Any exception, such as one from a missing Project, gives an
    ''' empty string.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Try
            Dim s As New StringBuilder
            s.Append("      <Reference")
            If Project.IsVS2005() Then
                If AssemblyName <> "" Then
                    s.Append(" Include=""" & AssemblyName & """")
                End If
                s.Append("/>")
            Else
                If Name <> "" Then
                    s.Append(vbCrLf & _
                        "          Name = """ & Name & """")
                End If
                If AssemblyName <> "" Then
                    s.Append(vbCrLf & _
                        "          AssemblyName = """ & AssemblyName & """")
                End If
                If HintPath <> "" Then
                    s.Append(vbCrLf & _
                        "          HintPath = ""..\" & HintPath & """")
                End If
                If Guid <> "" Then
                    s.Append(vbCrLf & _
                        "          Guid = """ & Guid & """")
                End If
                If VersionMajor <> "" Then
                    s.Append(vbCrLf & _
                        "          VersionMajor = """ & VersionMajor & """")
                End If
                If VersionMinor <> "" Then
                    s.Append(vbCrLf & _
                        "          VersionMinor = """ & VersionMinor & """")
                End If
                If Lcid <> "" Then
                    s.Append(vbCrLf & _
                        "          Lcid = """ & Lcid & """")
                End If
                If WrapperTool <> "" Then
                    s.Append(vbCrLf & _
                        "          WrapperTool = """ & WrapperTool & """")
                End If

                ' Package/project references also get Name as AssemblyName and the loaded FileName
                ' as HintPath; FileName comes out empty when no loader set it.
                If ProjectGuid <> "" AndAlso PackageGuid <> "" Then
                    s.Append(vbCrLf & _
                        "          AssemblyName = """ & Name & """")
                    s.Append(vbCrLf & _
                        "          HintPath = """ & FileName & """")
                End If
                s.Append(vbCrLf & _
                         "      />")
            End If

            Return s.ToString
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    Public Function AssemblyLocation() As String
        Try
            ' Reading Assembly may trigger the lazy load; if the wrapper or its inner assembly is
            ' missing, the resulting exception falls back to the referenced project's output path,
            ' and to an empty string when that is not found either.
            Return Assembly.Assembly.Location
        Catch e As Exception
            Dim s As String = ProjectReferenceAssemblyName()
            If s <> "" Then Return s
            Return ""
        End Try
    End Function
End Class
