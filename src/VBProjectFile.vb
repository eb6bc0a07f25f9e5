Imports System.Xml

Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Every raise goes through RaiseConversionEvent, so obj1 and obj2 default to Nothing and msg
    ''' to an empty string; the payload depends on the event type, for example FileParsed carries
    ''' the VBFile and its line count, while MaxCompilesReached carries the project and the loop
    ''' limit.
    ''' </summary>
    Public Event ConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)

    ''' <summary>
    ''' Groups AggregateNameToken objects by the fully qualified name of the logical line that holds
    ''' them; each value is a TokenCollection that AddClassNameToken creates on first use and
    ''' appends to afterwards.
    ''' </summary>
    Private _classNameTokens As New Hashtable

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' SyncDatabase runs straight after the base constructor, so whatever VbFiles and NonVbFiles
    ''' hold at that moment is what gets linked to the project row in the database.
    ''' </summary>
    Sub New(ByVal fileName As String)
        MyBase.New(fileName)
        Me.SyncDatabase()
    End Sub
    ''' <summary>
    ''' Looks up the stored project row by id and builds from the file name in its Name column,
    ''' which already syncs through the file-name constructor; SyncFiles then runs again with the Id
    ''' that sync assigned, and this second call is not skipped for the JSharp target.
    ''' </summary>
    Sub New(ByVal projectId As Integer)
        Me.New(CStr(ModDatabase.GetProject(projectId).Item("Name")))
        SyncFiles()
    End Sub

    ''' <summary>
    ''' The automation project's FullName serves as the file name, so reading and syncing happen
    ''' first and the EnvDTE object is stored only afterwards.
    ''' </summary>
    Sub New(ByVal project As EnvDTE.Project)
        Me.New(project.FullName)
        Me.Project = project
    End Sub

    Private _project As EnvDTE.Project

    Public Property Project() As EnvDTE.Project
        Get
            Return _project
        End Get
        Set(ByVal Value As EnvDTE.Project)
            _project = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the group for the token's logical line on first sight and appends the token to it;
    ''' if reading the line name or adding fails, the exception goes to HandleException and the
    ''' token is not recorded.
    ''' </summary>
    Public Sub AddClassNameToken(ByVal t As AggregateNameToken)
        Try
            Dim logicalLineName As String = t.LogicalLine().FullyQualifiedName
            If Not _classNameTokens.ContainsKey(logicalLineName) Then
                _classNameTokens.Add(t.LogicalLine().FullyQualifiedName, New TokenCollection)
            End If
            DirectCast(_classNameTokens(logicalLineName), TokenCollection).Add(t)
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored group itself when the line is known, so anything a caller adds to it
    ''' lands in the shared table; an unknown line or a failure yields a new empty collection that
    ''' is not stored.
    ''' </summary>
    Public Function ClassNameTokensMatching(ByVal t As AggregateNameToken) As TokenCollection
        Try
            Dim logicalLineName As String
            logicalLineName = t.LogicalLine().FullyQualifiedName
            If Not _classNameTokens.ContainsKey(logicalLineName) Then
                Return New TokenCollection
            Else
                Return DirectCast(_classNameTokens(logicalLineName), TokenCollection)
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return New TokenCollection
        End Try
    End Function
    ''' <summary>
    ''' Builds the table row from the current Id, which stays at its default until SyncDatabase has
    ''' run.
    ''' </summary>
    Public Function Row() As ProjectTable
        Return New ProjectTable(Id())
    End Function

    ''' <summary>
    ''' Scans configurations in stored order and returns the constants of the first one whose name
    ''' uppercases to DEBUG, so "Debug" and "debug" both match; Nothing when no such configuration
    ''' exists, and an unassigned table when that configuration had empty constants text.
    ''' </summary>
    Public Function DebugDefineConstants() As Hashtable
        For Each config As ProjectConfig In Me.ProjectConfigs
            If config.Name.ToUpper = "DEBUG" Then
                Return config.DefineConstants()
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Seconds taken by the last DoConversion, made of setup time, parse time and post-parse
    ''' conversion time added together.
    ''' </summary>
    Private _elapsedTime As Double
    Property ElapsedTime() As Double
        Get
            Return _elapsedTime
        End Get
        Set(ByVal value As Double)
            _elapsedTime = value
        End Set
    End Property


    ''' <summary>
    ''' ReadFile sets this from whether the XML loaded; if the file had no lines ReadFile returns
    ''' before loading and the flag keeps its default of False, which InsertVBCodeProblems reports
    ''' as an invalid project file.
    ''' </summary>
    Private m_IsProjectFileValid As Boolean
    Property IsProjectFileValid() As Boolean
        Get
            Return m_IsProjectFileValid
        End Get
        Set(ByVal Value As Boolean)
            m_IsProjectFileValid = Value
        End Set
    End Property

    ''' <summary>
    ''' Parse checks this first and sets it only after every file parsed without an exception, so
    ''' repeated DoConversion or FindVBCodeProblems calls reuse earlier parse results.
    ''' </summary>
    Private m_IsParsed As Boolean = False
    Property IsParsed() As Boolean
        Get
            Return m_IsParsed
        End Get
        Set(ByVal Value As Boolean)
            m_IsParsed = Value
        End Set
    End Property

    ''' <summary>
    ''' Database key assigned by InsertOrFindProject; every ModDatabase call in this class
    ''' (problems, notes, errors, status, stats) is keyed on it.
    ''' </summary>
    Private m_Id As Integer
    Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    ''' <summary>
    ''' ConvertToTargetLanguage replaces this with a new compiler on each run; InsertVBCodeProblems
    ''' builds its own local compiler and leaves this property untouched.
    ''' </summary>
    Private m_Compiler As TargetLanguageCompiler
    Property Compiler() As TargetLanguageCompiler
        Get
            Return m_Compiler
        End Get
        Set(ByVal Value As TargetLanguageCompiler)
            m_Compiler = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by ReadFile from the ProjectGuid attribute of the VisualBasic element or from a
    ''' ProjectGuid element; if neither can be read the property keeps its previous value.
    ''' </summary>
    Private m_ProjectGuid As String
    Property ProjectGuid() As String
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As String)
            m_ProjectGuid = Value
        End Set
    End Property

    ''' <summary>
    ''' Created empty on first access, so callers can add without a null check.
    ''' </summary>
    Private m_AllIdentifiers As IdentifierIndexedCollection
    Property AllIdentifiers() As IdentifierIndexedCollection
        Get
            If IsNothing(m_AllIdentifiers) Then
                m_AllIdentifiers = New IdentifierIndexedCollection
            End If
            Return m_AllIdentifiers
        End Get
        Set(ByVal Value As IdentifierIndexedCollection)
            m_AllIdentifiers = Value
        End Set
    End Property

    ''' <summary>
    ''' Single funnel for ConversionEvent so the optional arguments can be omitted at call sites
    ''' such as StatusMessage.
    ''' </summary>
    Sub RaiseConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, Optional ByVal obj1 As Object = Nothing, Optional ByVal obj2 As Object = Nothing, Optional ByVal msg As String = "")
        RaiseEvent ConversionEvent(eventType, obj1, obj2, msg)
    End Sub

    ''' <summary>
    ''' The two settings readers give different defaults: the newer layout defaults to False unless
    ''' the element says ON, and the older layout sets False unless the attribute says ON.
    ''' </summary>
    Private m_OptionStrict As Boolean
    Property OptionStrict() As Boolean
        Get
            Return m_OptionStrict
        End Get
        Set(ByVal Value As Boolean)
            m_OptionStrict = Value
        End Set
    End Property

    ''' <summary>
    ''' The newer layout defaults this to True and only the text OFF turns it off, while the older
    ''' layout turns it on only for ON, so a missing value means True in one layout and False in the
    ''' other.
    ''' </summary>
    Private m_OptionExplicit As Boolean
    Property OptionExplicit() As Boolean
        Get
            Return m_OptionExplicit
        End Get
        Set(ByVal Value As Boolean)
            m_OptionExplicit = Value
        End Set
    End Property

    ''' <summary>
    ''' One ProjectConfig per Config element or per PropertyGroup with a Condition, in document
    ''' order; DebugDefineConstants and OutputFileName both take the first match in this order.
    ''' </summary>
    Private m_ProjectConfigs As ArrayList
    Property ProjectConfigs() As ArrayList
        Get
            If IsNothing(m_ProjectConfigs) Then
                m_ProjectConfigs = New ArrayList
            End If
            Return m_ProjectConfigs
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectConfigs = Value
        End Set
    End Property

    Private m_AssemblyName As String
    Property AssemblyName() As String
        Get
            Return m_AssemblyName
        End Get
        Set(ByVal Value As String)
            m_AssemblyName = Value
        End Set
    End Property

    ''' <summary>
    ''' Raw version text read by ReadFile; IsVS2005 is its only reader, and every layout decision in
    ''' this class follows from it.
    ''' </summary>
    Private m_ProductVersion As String
    Private m_SolutionFile As SolutionFile
    ''' <summary>
    ''' Searches for a solution file upward from the project directory on first access; when none is
    ''' found the field stays Nothing, so the search runs again on every later get.
    ''' </summary>
    Property SolutionFile() As SolutionFile
        Get
            If IsNothing(m_SolutionFile) Then
                Dim solutionFileName As String = Me.FindSolutionFileName()
                If Not (solutionFileName = "") Then
                    m_SolutionFile = New SolutionFile(solutionFileName)
                End If
            End If
            Return m_SolutionFile
        End Get
        Set(ByVal Value As SolutionFile)
            m_SolutionFile = Value
        End Set
    End Property


    Private m_CompilerErrors As CompilerErrorCollection
    Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection
            End If
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Not created lazily: DoConversion and FindVBCodeProblems assign a new one with their own
    ''' weights file, and each stage method assumes it is already set when it calls StartNextTask,
    ''' SetCurrentTaskPctDone and EndTask.
    ''' </summary>
    Private m_PctDoneComputer As ProjectPctDoneComputer
    Property PctDoneComputer() As ProjectPctDoneComputer
        Get
            Return m_PctDoneComputer
        End Get
        Set(ByVal Value As ProjectPctDoneComputer)
            m_PctDoneComputer = Value
        End Set
    End Property

    Private m_ConversionProblems As ConversionProblemCollection
    Property ConversionProblems() As ConversionProblemCollection
        Get
            If m_ConversionProblems Is Nothing Then
                m_ConversionProblems = New ConversionProblemCollection
            End If
            Return m_ConversionProblems
        End Get
        Set(ByVal Value As ConversionProblemCollection)
            m_ConversionProblems = Value
        End Set
    End Property

    ''' <summary>
    ''' Sums the physical line counts of every VB file; DoConversion adds this to the cumulative
    ''' line setting, whereas the trial check uses TotalLines, which sums Lines.Count instead.
    ''' </summary>
    ReadOnly Property NbrPhysicalLines() As Integer
        Get
            Dim i As Integer = 0
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                i = i + vbFile.PhysicalLines.ContentsCount
            Next
            Return i
        End Get
    End Property

    ''' <summary>
    ''' Empty string when the project file has no OutputType, because both settings readers assign
    ''' "" on failure.
    ''' </summary>
    Private m_OutputType As String
    Property OutputType() As String
        Get
            Return m_OutputType
        End Get
        Set(ByVal Value As String)
            m_OutputType = Value
        End Set
    End Property


    Private m_StartupObject As String
    Property StartupObject() As String
        Get
            Return m_StartupObject
        End Get
        Set(ByVal Value As String)
            m_StartupObject = Value
        End Set
    End Property

    ''' <summary>
    ''' ReadFile adds every import it reads here, without the duplicate check that ImportDefinitions
    ''' gets.
    ''' </summary>
    Private m_AllImportedNamespaces As ImportedNamespaceIndexedCollection
    Public Property AllImportedNamespaces() As ImportedNamespaceIndexedCollection
        Get
            If IsNothing(m_AllImportedNamespaces) Then
                m_AllImportedNamespaces = New ImportedNamespaceIndexedCollection
            End If
            Return m_AllImportedNamespaces
        End Get
        Set(ByVal Value As ImportedNamespaceIndexedCollection)
            m_AllImportedNamespaces = Value
        End Set
    End Property

    Private m_Identifiers As FullyQualifiedIdentifierIndexedCollection
    Public Property Identifiers() As FullyQualifiedIdentifierIndexedCollection
        Get
            If IsNothing(m_Identifiers) Then
                m_Identifiers = New FullyQualifiedIdentifierIndexedCollection
            End If
            Return m_Identifiers
        End Get
        Set(ByVal Value As FullyQualifiedIdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds the built-in references added by AddBuiltInReferences plus every reference read from
    ''' the project file; only entries flagged ManuallyAdded are written out again by
    ''' WriteManuallyAddedReferences.
    ''' </summary>
    Private m_References As AssemblyReferenceCollection
    Public Property References() As AssemblyReferenceCollection
        Get
            If IsNothing(m_References) Then
                m_References = New AssemblyReferenceCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As AssemblyReferenceCollection)
            m_References = Value
        End Set
    End Property


    ' Use file names uppercased as indexes to files
    Private m_VbFiles As Hashtable
    ''' <summary>
    ''' Keyed by the include or relative path as written in the project file, uppercased, or by the
    ''' absolute path when it began with ..\; Hashtable.Add throws on a repeated key, so a file
    ''' listed twice stops ExtractFiles and the rest of ReadFile through its handler. Enumeration
    ''' order is not defined, so per-file stages run in no fixed order.
    ''' </summary>
    Property VbFiles() As Hashtable
        Get
            If IsNothing(m_VbFiles) Then
                m_VbFiles = New Hashtable
            End If
            Return m_VbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_VbFiles = Value
        End Set
    End Property

    ' Use file names uppercased as indexes to file names in this hash
    Private m_NonVbFiles As Hashtable
    ''' <summary>
    ''' For the C# target the key is the database file id from InsertOrFindFile, otherwise the full
    ''' path; the value is the project directory joined with the file name in both cases, and
    ''' SyncFiles reads the keys as database ids.
    ''' </summary>
    Property NonVbFiles() As Hashtable
        Get
            If IsNothing(m_NonVbFiles) Then
                m_NonVbFiles = New Hashtable
            End If
            Return m_NonVbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVbFiles = Value
        End Set
    End Property


    ' Import definitions are stored in this hastable.
    ' They can be appended in the global Imports section
    Private m_ImportDefinitions As Hashtable
    ''' <summary>
    ''' Key and value are both the namespace text; ReadFile seeds System first and then skips any
    ''' name already present.
    ''' </summary>
    Property ImportDefinitions() As Hashtable
        Get
            If IsNothing(m_ImportDefinitions) Then
                m_ImportDefinitions = New Hashtable
            End If
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As Hashtable)
            m_ImportDefinitions = Value
        End Set
    End Property


    ' Candidates for the namespaces are a collection of the root namespace if not empty, the namespaces from
    ' the Vb Files and the namespaces implied by the project file name.
    Private m_Namespaces As NamespaceIndexedCollection
    ''' <summary>
    ''' ReadFile adds RootNamespace here even when it is an empty string.
    ''' </summary>
    Property Namespaces() As NamespaceIndexedCollection
        Get
            If IsNothing(m_Namespaces) Then
                m_Namespaces = New NamespaceIndexedCollection
            End If
            Return m_Namespaces
        End Get
        Set(ByVal Value As NamespaceIndexedCollection)
            m_Namespaces = Value
        End Set
    End Property

    Private m_RootNamespace As String
    Property RootNamespace() As String
        Get
            Return m_RootNamespace
        End Get
        Set(ByVal Value As String)
            m_RootNamespace = Value
        End Set
    End Property

    ''' <summary>
    ''' Sums Lines.Count over all VB files and serves as the trial limit count in DoConversion; on
    ''' an exception the partial sum gathered so far is returned.
    ''' </summary>
    ReadOnly Property TotalLines() As Integer
        Get
            Dim result As Integer = 0
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    result = result + vbFile.Lines.Count
                Next
                Return result
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return result
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Each of these line-collection properties builds a new collection on every call by adding
    ''' each file's own collection, so callers keep the result in a local rather than reading the
    ''' property repeatedly; on an exception the partly filled collection is returned.
    ''' </summary>
    ReadOnly Property SubLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.SubLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Read by ResolveSuperclasses and ResolveImplements; each call rebuilds the collection from
    ''' every file.
    ''' </summary>
    ReadOnly Property ClassLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.ClassLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Read by ResolveSuperinterfaces; rebuilt from every file on each call.
    ''' </summary>
    ReadOnly Property InterfaceLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.InterfaceLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Read by ChangeFunctionNameVariables, which renames references for functions flagged to use a
    ''' return variable.
    ''' </summary>
    ReadOnly Property FunctionLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.FunctionLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property
    ReadOnly Property PropertyGetLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.PropertyGetLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property
    ReadOnly Property ConditionalConstantLines() As LogicalLineCollection
        Get
            Dim l As New LogicalLineCollection
            Dim vbFile As VBFile
            Try
                For Each vbFile In Me.VbFiles.Values
                    l.Add(vbFile.ConditionalConstantLines())
                Next
                Return l
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
                Return l
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Order matters: the product version is read before anything that calls IsVS2005, settings
    ''' before imports so RootNamespace is known, built-in references before the file's references,
    ''' and files last.
    ''' </summary>
    Overrides Sub ReadFile()
        Dim s As String
        Dim aRef As AssemblyReference
        Dim doc As System.Xml.XmlDocument
        Dim attributes As ArrayList
        Dim importDefinition As String
        Dim nod As Xml.XmlNode
        Dim nodes As ArrayList
        Try
            ' The base read fills Lines with the raw text; an empty file stops here, leaving every
            ' setting, reference and file table untouched.
            MyBase.ReadFile()

            If Lines.Count = 0 Then
                Exit Sub
            End If

            doc = New System.Xml.XmlDocument()
            Try
                ' Loads the whole file as XML; a load failure marks the project invalid and stops,
                ' so no settings, references or files are read.
                doc.Load(Me.FileName())
                IsProjectFileValid = True
            Catch ex As Exception
                ' We know the file is not a valid project file if we can't load it
                Me.IsProjectFileValid = False
                Exit Sub
            End Try

            ' The GUID and version are attributes on the VisualBasic element when that element
            ' exists and element text otherwise; each read has its own Try, so a missing value
            ' leaves the property unchanged without stopping the rest.
            Dim visualBasicNod As System.Xml.XmlNode = ModMain.XmlNodeNamed(doc, "VisualBasic")
            If Not visualBasicNod Is Nothing Then
                Try
                    Me.ProjectGuid = visualBasicNod.Attributes("ProjectGuid").Value
                Catch ex As Exception
                End Try
                Try
                    m_ProductVersion = visualBasicNod.Attributes("ProductVersion").Value
                Catch ex As Exception
                End Try
            Else
                Try
                    Me.ProjectGuid = ModMain.XmlNodeNamed(doc, "ProjectGuid").InnerText
                Catch ex As Exception
                End Try
                Try
                    m_ProductVersion = ModMain.XmlNodeNamed(doc, "ProductVersion").InnerText
                Catch ex As Exception
                End Try
            End If

            ' A Settings element selects the attribute-based reader; without one the element-based
            ' reader searches the whole document.
            Dim settings As System.Xml.XmlNode = ModMain.XmlNodeNamed(doc, "Settings")
            If Not IsNothing(settings) Then
                ExtractVS2003Settings(settings)
            Else
                ExtractVS2005Settings(doc)
            End If

            Me.Namespaces.Add(Me.RootNamespace)
            ' IsVS2005 is already answerable here because the product version was read above; the
            ' newer layout stores the namespace in Include and the older one in Namespace.
            If IsVS2005() Then
                attributes = ModMain.XmlAttributesNamed(doc, "Import", "Include")
            Else
                attributes = ModMain.XmlAttributesNamed(doc, "Import", "Namespace")
            End If
            ' Seeding System first, together with the ContainsKey check, keeps an Import of System
            ' in the file from making Hashtable.Add throw on a duplicate key.
            Me.ImportDefinitions.Add("System", "System")
            For Each importDefinition In attributes
                If Not Me.ImportDefinitions.ContainsKey(importDefinition) Then
                    Me.ImportDefinitions.Add(importDefinition, importDefinition)
                End If
                Me.AllImportedNamespaces.Add(importDefinition)
            Next

            ' Built-in references go in before the file's references, so they come first in
            ' References and carry the ManuallyAdded flag used when writing the target project
            ' file.
            AddBuiltInReferences()
            Dim referencesNode As System.Xml.XmlNode = ModMain.XmlNodeNamed(doc, "References")
            ' The newer layout's Reference, COMReference and ProjectReference items are gathered
            ' from the whole document into one list; the older layout takes Reference children of
            ' the References element only.
            If IsVS2005() Then
                nodes = ModMain.XmlNodesNamed(doc, "Reference")
                For Each nod In ModMain.XmlNodesNamed(doc, "COMReference")
                    nodes.Add(nod)
                Next
                For Each nod In ModMain.XmlNodesNamed(doc, "ProjectReference")
                    nodes.Add(nod)
                Next
            Else
                nodes = ModMain.XmlNodesNamed(referencesNode, "Reference")
            End If
            For Each nod In nodes
                aRef = New AssemblyReference
                ' The older layout stores each reference field as an attribute of the Reference
                ' element.
                If Not IsVS2005() Then
                    With aRef
                        .Name = ModMain.XmlNodeAttributeValue(nod, "Name")
                        .AssemblyName = ModMain.XmlNodeAttributeValue(nod, "AssemblyName")
                        .Guid = ModMain.XmlNodeAttributeValue(nod, "Guid")
                        .VersionMinor = ModMain.XmlNodeAttributeValue(nod, "VersionMinor")
                        .VersionMajor = ModMain.XmlNodeAttributeValue(nod, "VersionMajor")
                        .Lcid = ModMain.XmlNodeAttributeValue(nod, "Lcid")
                        .WrapperTool = ModMain.XmlNodeAttributeValue(nod, "WrapperTool")
                        .HintPath = ModMain.XmlNodeAttributeValue(nod, "HintPath")
                        .ProjectGuid = ModMain.XmlNodeAttributeValue(nod, "Project")
                        .PackageGuid = ModMain.XmlNodeAttributeValue(nod, "Package")
                    End With
                Else
                    ' The newer layout stores the fields as child element text and the assembly
                    ' identity in the Include attribute.
                    With aRef
                        .Name = ModMain.XmlNodeInnerText(nod, "Name")
                        .AssemblyName = ModMain.XmlNodeInnerText(nod, "AssemblyName")
                        .Guid = ModMain.XmlNodeInnerText(nod, "Guid")
                        .VersionMinor = ModMain.XmlNodeInnerText(nod, "VersionMinor")
                        .VersionMajor = ModMain.XmlNodeInnerText(nod, "VersionMajor")
                        .Lcid = ModMain.XmlNodeInnerText(nod, "Lcid")
                        .WrapperTool = ModMain.XmlNodeInnerText(nod, "WrapperTool")
                        .HintPath = ModMain.XmlNodeInnerText(nod, "HintPath")
                        .ProjectGuid = ModMain.XmlNodeInnerText(nod, "Project")
                        .PackageGuid = ModMain.XmlNodeInnerText(nod, "Package")
                        s = ModMain.XmlNodeAttributeValue(nod, "Include")
                        Dim parts() As String = Split(s, ",")
                        If parts.Length > 0 Then
                            If aRef.Name = "" Then
                                aRef.Name = parts(0)
                            Else
                                aRef.Include = parts(0)
                            End If
                        End If
                        If nod.Name = "ProjectReference" Then
                            aRef.IsProjectReference = True
                        End If
                    End With
                End If
                ' Back link so each reference can reach its owning project.
                aRef.Project = Me
                Me.References.Add(aRef)
            Next

            ExtractFiles(doc)
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try

    End Sub

    Private Sub ExtractFiles(ByVal doc As System.Xml.XmlDocument)
        Dim relPath As String
        Dim attributes As New ArrayList
        Dim vbFile As VBFile
        Dim nodes As ArrayList
        '        ---------------------------------------
        ' VS2005
        '        ---------------------------------------
        '            <VisualBasic ProjectGuid="{B3FD13EA-FCD5-4C09-8FDB-64FE46BD692A}"
        '                     ProductVersion="8.0.50727" SchemaVersion="2.0">
        '            <Compile Include="Form1.vb">
        '                <SubType>Form</SubType>
        '            </Compile>
        '            <Compile Include="Form1.Designer.vb">
        '                <DependentUpon>Form1.vb</DependentUpon>
        '            </Compile>
        '            <EmbeddedResource Include="My_Project\Resources.resx">
        '                <Generator>VbMyResourcesResXFileCodeGenerator</Generator>
        '                <LastGenOutput>Resources.Designer.vb</LastGenOutput>
        '                <SubType>Designer</SubType>
        '            </EmbeddedResource>
        '        <Content Include="WebForm2.aspx" />   
        '        </VisualBasic>
        '        ---------------------------------------
        ' VS2002 and VS2003
        '        ---------------------------------------
        '            <Files>
        '                <Include>
        '                    <File  
        '                        RelPath = "Module1.vb" 
        '                        SubType="Code" 
        '                    />
        '                    <File  
        '                        RelPath = "Module2.vb" 
        '                        SubType="Code" 
        '                    />
        '             
        '                    <File  
        '                        Link = "..\Shared.vb" 
        '                        SubType="Code" 
        '                    />
        If IsVS2005() Then
            ' Only Compile, EmbeddedResource, Content and None items are considered; any other
            ' item type in the file is not added to either file table.
            nodes = New ArrayList
            For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "Compile")
                nodes.Add(nod)
            Next
            For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "EmbeddedResource")
                nodes.Add(nod)
            Next
            For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "Content")
                nodes.Add(nod)
            Next
            For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "None")
                nodes.Add(nod)
            Next
            For Each nod As System.Xml.XmlNode In nodes
                ' Items without an Include attribute are skipped.
                Dim att As XmlAttribute = nod.Attributes("Include")
                If Not (att Is Nothing) Then
                    Dim includeName As String = att.Value
                    ' A path that climbs out of the project directory is made absolute first, so
                    ' both the VBFile path and its table key use the absolute form.
                    If includeName Like "..\*" Then
                        includeName = Me.MakeAbsoluteFileName(includeName)
                    End If
                    ' Uppercasing lets .vb in any letter case count as a VB file; everything else
                    ' goes to the non-VB table.
                    If includeName.ToUpper Like "*.VB" Then
                        ' A Link child marks a linked file, which is opened by the include path as
                        ' it stands instead of being joined to the project directory.
                        Dim linkNodes As ArrayList = ModMain.XmlNodesNamed(nod, "Link")
                        If linkNodes.Count > 0 Then
                            vbFile = New VBFile(includeName)
                            vbFile.IsLinkedFile = True
                        Else
                            vbFile = New VBFile(Me.Directory + "\" + includeName)
                            vbFile.IsLinkedFile = False
                        End If
                        vbFile.Project = Me
                        Me.VbFiles.Add(includeName.ToUpper, vbFile)
                    Else
                        Me.AddToNonVbFiles(includeName)
                    End If
                End If
            Next
        Else
            ' In the older layout a Link attribute takes priority over RelPath, and File elements
            ' carrying neither are ignored.
            For Each nod As System.Xml.XmlNode In ModMain.XmlNodesNamed(doc, "File")
                Dim att As XmlAttribute = nod.Attributes("Link")
                If att Is Nothing Then
                    att = nod.Attributes("RelPath")
                    If Not (att Is Nothing) Then
                        Dim relFileName As String = att.Value
                        ' Same ..\ handling as the newer layout, so the key becomes the uppercased
                        ' absolute path.
                        If relFileName Like "..\*" Then
                            relFileName = Me.MakeAbsoluteFileName(relFileName)
                        End If
                        If relFileName.ToUpper Like "*.VB" Then
                            vbFile = New VBFile(Me.Directory + "\" + relFileName)
                            vbFile.IsLinkedFile = False
                            vbFile.Project = Me
                            Me.VbFiles.Add(relFileName.ToUpper, vbFile)
                        Else
                            AddToNonVbFiles(relFileName)
                        End If
                    End If
                Else
                    ' Link values name files outside the project folder, so the VBFile is built
                    ' from the path itself and flagged as linked.
                    relPath = att.Value
                    If relPath Like "..\*" Then
                        relPath = Me.MakeAbsoluteFileName(relPath)
                    End If
                    If relPath.ToUpper Like "*.VB" Then
                        vbFile = New VBFile(relPath)
                        vbFile.IsLinkedFile = True
                        vbFile.Project = Me
                        Me.VbFiles.Add(relPath.ToUpper, vbFile)
                    Else
                        AddToNonVbFiles(relPath)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Counts and strips each leading ..\ and drops that many trailing parts of the project
    ''' directory. Example: directory C:\Work\App with ..\..\Shared\A.vb gives two levels and
    ''' Shared\A.vb, keeps only C: and returns C:\Shared\A.vb. Climbing past the root makes the
    ''' count negative, which String.Join rejects with an exception.
    ''' </summary>
    Private Function MakeAbsoluteFileName(ByVal relFileName As String) As String
        Dim t As String = relFileName
        Dim i As Integer = 0
        Do While t Like "..\*"
            i = i + 1
            t = Mid$(t, 4)
        Loop
        Dim parts() As String = Split(Me.Directory, "\")
        Return String.Join("\", parts, 0, parts.Length - i) & "\" & t
    End Function

    ''' <summary>
    ''' The value is the project directory joined with the given name for every target; only the key
    ''' differs, a database file id for C# and the same full path for the others.
    ''' </summary>
    Private Sub AddToNonVbFiles(ByVal fileName As String)
        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Me.NonVbFiles.Add(ModDatabase.InsertOrFindFile(Me.Directory(), fileName), Me.Directory() & "\" & fileName)
        Else
            Dim relFileNameWithSpaces As String = Me.Directory() & "\" & fileName
            Me.NonVbFiles.Add(relFileNameWithSpaces, relFileNameWithSpaces)
        End If
    End Sub

    ''' <summary>
    ''' Every setting is read as element text from the whole document; a missing element makes
    ''' .InnerText throw, and each Try turns that into a default, with only RootNamespace also
    ''' reporting through HandleException.
    ''' </summary>
    Private Sub ExtractVS2005Settings(ByVal doc As System.Xml.XmlNode)

        Try
            Me.RootNamespace = ModMain.XmlNodeNamed(doc, "RootNamespace").InnerText
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Me.RootNamespace = ""
        End Try

        Try
            Me.AssemblyName = ModMain.XmlNodeNamed(doc, "AssemblyName").InnerText
        Catch ex As Exception
            Me.AssemblyName = ""
        End Try

        Try
            Me.StartupObject = ModMain.XmlNodeNamed(doc, "StartupObject").InnerText
        Catch ex As Exception
            Me.StartupObject = ""
        End Try
        Try
            Me.OutputType = ModMain.XmlNodeNamed(doc, "OutputType").InnerText
        Catch ex As Exception
            Me.OutputType = ""
        End Try

        Try
            ' The default value for OptionExplicit is ON,
            ' but you can't specify Option Explicit On in the
            ' VS.NET 2003 integrated development environment (IDE).
            ' When creating a project in the IDE, Option Explicit is
            ' set to ON in the project file, and appears as Option Explicit
            ' On at the beginning of every Visual Basic file in the project.
            Me.OptionExplicit = True
            ' An explicit True is set before the read so that a missing element, which throws
            ' before the comparison, leaves Option Explicit on; only the text OFF in any letter
            ' case turns it off.
            Dim optionExplicitText As String = ModMain.XmlNodeNamed(doc, "OptionExplicit").InnerText
            If optionExplicitText.ToUpper = "OFF" Then
                Me.OptionExplicit = False
            End If
        Catch ex As Exception

        End Try

        Try
            ' The default value is Option Strict Off. 
            ' Whenever possible, use Option Strict On. 
            ' Also, you can explicitly turn this option on in the
            ' Project Properties dialog box.
            Me.OptionStrict = False
            ' False is set first so a missing element leaves Option Strict off; only ON in any
            ' letter case turns it on.
            Dim optionStrictText As String = ModMain.XmlNodeNamed(doc, "OptionStrict").InnerText
            If optionStrictText.ToUpper = "ON" Then
                Me.OptionStrict = True
            End If
        Catch ex As Exception
        End Try

        ' Only PropertyGroup elements with a Condition become configurations; the unconditioned
        ' groups that carry the shared settings are skipped by Continue For.
        For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "PropertyGroup")
            Dim config As New ProjectConfig
            Dim parts() As String
            Try
                Dim att As Xml.XmlAttribute = nod.Attributes("Condition")
                If Not (att Is Nothing) Then
                    ' Splitting on both | and ' isolates the configuration name: "
                    ' '$(Configuration)|$(Platform)' == 'Debug|AnyCPU' " splits into " ",
                    ' "$(Configuration)", "$(Platform)", " == ", "Debug", "AnyCPU", " ", so index
                    ' 4 is Debug. A condition with fewer pieces throws, and the name becomes
                    ' empty.
                    parts = att.InnerText.Split("|"c, "'"c)
                    config.Name = parts(4)
                Else
                    Continue For
                End If
            Catch ex As Exception
                config.Name = ""
            End Try
            Try
                config.OutputPath = ModMain.XmlNodeNamed(nod, "OutputPath").InnerText
            Catch ex As Exception
                config.OutputPath = ""
            End Try
            Try
                Dim weirdNode, node As Xml.XmlNode
                ' Text such as "DEBUG=-1,TRACE=-1,Flag" becomes DEBUG to -1 and TRACE to -1; Flag
                ' is dropped because only exact name=value pairs are kept. A repeated name makes
                ' Hashtable.Add throw, which stops the remaining pairs but still adds the
                ' configuration.
                weirdNode = ModMain.XmlNodeNamed(nod, "DefineConstants")
                ' It's possible that Weird Node can be Nothing
                If Not (weirdNode Is Nothing) Then
                    node = weirdNode
                    Dim s As String = node.InnerText
                    If s.Length > 0 Then
                        config.DefineConstants = New Hashtable
                        Dim haParts() As String
                        Dim haPart As String
                        haParts = Split(s, ",")
                        For Each haPart In haParts
                            parts = Split(haPart, "=")
                            If UBound(parts) = 1 Then
                                config.DefineConstants.Add(parts(0).Trim(), parts(1).Trim())
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                ModMain.HandleException(Me, ex)
            End Try
            ' The configuration is added even when its name could not be read, so ProjectConfigs
            ' may hold an entry named "".
            Me.ProjectConfigs.Add(config)
        Next

    End Sub

    ''' <summary>
    ''' The older layout keeps project settings as attributes of the Settings element and
    ''' configurations as Config children; every missing value falls back silently to "" or False
    ''' without calling HandleException.
    ''' </summary>
    Private Sub ExtractVS2003Settings(ByVal settings As System.Xml.XmlNode)

        Try
            Me.RootNamespace = settings.Attributes("RootNamespace").Value
        Catch ex As Exception
            Me.RootNamespace = ""
        End Try

        Try
            Me.AssemblyName = settings.Attributes("AssemblyName").Value
        Catch ex As Exception
            Me.AssemblyName = ""
        End Try

        Try
            Me.StartupObject = settings.Attributes("StartupObject").Value
        Catch ex As Exception
            Me.StartupObject = ""
        End Try
        Try
            Me.OutputType = settings.Attributes("OutputType").Value
        Catch ex As Exception
            Me.OutputType = ""
        End Try

        Try
            ' The default value for OptionExplicit is ON,
            ' but you can't specify Option Explicit On in the
            ' VS.NET 2003 integrated development environment (IDE).
            ' When creating a project in the IDE, Option Explicit is
            ' set to ON in the project file, and appears as Option Explicit
            ' On at the beginning of every Visual Basic file in the project.

            Dim optionExplicitText As String = settings.Attributes("OptionExplicit").Value
            ' Unlike the newer layout, a missing OptionExplicit attribute lands in the Catch and
            ' sets False, and anything other than ON also gives False.
            If optionExplicitText.ToUpper = "ON" Then
                Me.OptionExplicit = True
            Else
                Me.OptionExplicit = False
            End If
        Catch ex As Exception
            Me.OptionExplicit = False
        End Try

        Try
            ' The default value is Option Strict Off. 
            ' Whenever possible, use Option Strict On. 
            ' Also, you can explicitly turn this option on in the
            ' Project Properties dialog box.

            Dim optionStrictText As String = settings.Attributes("OptionStrict").Value
            If optionStrictText.ToUpper = "ON" Then
                Me.OptionStrict = True
            Else
                Me.OptionStrict = False
            End If
        Catch ex As Exception
            Me.OptionStrict = False
        End Try

        ' Each Config child becomes one ProjectConfig, added even when Name or OutputPath is
        ' missing and so left empty.
        For Each nod As Xml.XmlNode In ModMain.XmlNodesNamed(settings, "Config")
            Dim config As New ProjectConfig
            Try
                config.Name = nod.Attributes("Name").Value
            Catch ex As Exception
                config.Name = ""
            End Try
            Try
                config.OutputPath = nod.Attributes("OutputPath").Value
            Catch ex As Exception
                config.OutputPath = ""
            End Try
            Try
                Dim s As String
                s = nod.Attributes("DefineConstants").Value
                ' The text is trimmed before the length test, so whitespace-only constants leave
                ' DefineConstants unassigned; parsing then follows the same comma and equals rule
                ' as the newer layout, with failures ignored silently.
                s = s.Trim()
                If s.Length > 0 Then
                    config.DefineConstants = New Hashtable
                    Dim parts() As String
                    Dim haParts() As String
                    Dim haPart As String
                    haParts = Split(s, ",")
                    For Each haPart In haParts
                        parts = Split(haPart, "=")
                        If UBound(parts) = 1 Then
                            config.DefineConstants.Add(parts(0).Trim(), parts(1).Trim())
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try


            Me.ProjectConfigs.Add(config)
        Next

    End Sub


    Private Sub SyncDatabase()
        ' The JSharp target never registers the project, so Id keeps its previous value and no
        ' file links are updated through this path.
        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
            Return
        End If
        Try
            ' Registers or finds the project row first, because SyncFiles and every later database
            ' call need the resulting Id.
            Me.Id = ModDatabase.InsertOrFindProject(Me)
            SyncFiles()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    ' Make sure that the file set in the project is the same as the file set for the project in the database.
    ' This is necessary so that the compiler gets setup correctly and knows about all the different
    ' files in the project.
    Private Sub SyncFiles()
        ' Brings the stored links in line with the file tables by difference: ha starts as the
        ' stored file ids, each file found there is crossed off and each missing one inserted, and
        ' whatever remains is deleted. Example: stored 1, 2, 3 with VB files 1 and 4 and non-VB
        ' key 2 inserts 4 and deletes 3.
        Try
            Dim ha As ArrayList = ModDatabase.GetProjectFileRelations(Me.Id)
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                If ha.Contains(vbFile.Id) Then
                    ha.Remove(vbFile.Id)
                Else
                    ModDatabase.InsertProjectFile(Me.Id(), vbFile.Id)
                End If
            Next
            ' The non-VB keys are read as integer file ids, which matches the keys AddToNonVbFiles
            ' stores for the C# target.
            For Each fileId As Integer In Me.NonVbFiles.Keys
                If ha.Contains(fileId) Then
                    ha.Remove(fileId)
                Else
                    ModDatabase.InsertProjectFile(Me.Id(), fileId)
                End If
            Next
            For Each fileId As Integer In ha
                ModDatabase.DeleteProjectFile(Me.Id(), fileId)
            Next
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ' Add the built in .NET assemblies as references

    Protected Sub AddBuiltInReferences()
        ' Adds each built-in assembly only when no reference of that name exists yet;
        ' ManuallyAdded makes WriteManuallyAddedReferences write it into the target project file's
        ' reference block.
        Try
            Dim aRef As AssemblyReference
            If Not Me.References.ContainsAssemblyNamed("Microsoft.VisualBasic") Then
                aRef = New AssemblyReference
                aRef.Name = "Microsoft.VisualBasic"
                aRef.AssemblyName = "Microsoft.VisualBasic"
                aRef.Project = Me
                aRef.ManuallyAdded = True
                Me.References.Add(aRef)
            End If
            If Not Me.References.ContainsAssemblyNamed("mscorlib") Then
                aRef = New AssemblyReference
                aRef.Name = "mscorlib"
                aRef.AssemblyName = "mscorlib"
                aRef.ManuallyAdded = True
                aRef.Project = Me
                Me.References.Add(aRef)
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Duration of the last real parse; when Parse returns early because IsParsed is set, this
    ''' keeps its earlier value, which DoConversion still adds to its total.
    ''' </summary>
    Private m_ParseTime As TimeSpan
    Sub Parse()
        Dim lineCount As Integer
        Dim nbrVBFilesParsed As Integer
        Dim nbrVBFiles As Integer
        Try
            If Me.IsParsed Then
                Exit Sub
            End If
            Dim startParseTime As Date = Now
            ' Parse opens its own progress task, so a PctDoneComputer must already be assigned
            ' when it is called.
            PctDoneComputer.StartNextTask()
            nbrVBFilesParsed = 0
            nbrVBFiles = Me.VbFiles.Count()
            Dim vbFile As VBFile
            lineCount = 0
            For Each vbFile In Me.VbFiles.Values
                vbFile.Parse()
                nbrVBFilesParsed = nbrVBFilesParsed + 1
                ' Progress is files parsed over total files, so with 4 files the task reports 1/4,
                ' 2/4, 3/4 and 4/4.
                PctDoneComputer.SetCurrentTaskPctDone(nbrVBFilesParsed, nbrVBFiles)
                ' A file whose Lines is Nothing reports a line count of 0 in the FileParsed event
                ' instead of throwing.
                If IsNothing(vbFile.Lines()) Then
                    lineCount = 0
                Else
                    lineCount = vbFile.Lines.Count
                End If
                ' Dont raise lines that have been parsed
                ' If we do, this somehow keeps all lines in memory!!!!
                Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.FileParsed, _
                                        vbFile, lineCount, vbFile.FileName & " Parsed")

            Next
            ' Set only after the loop completes; an exception in any file skips this line, so the
            ' next call parses every file again.
            Me.IsParsed = True

            PctDoneComputer.EndTask()
            m_ParseTime = New TimeSpan(Now.Ticks - startParseTime.Ticks)
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each class line with an Implements list, resolves every interface reference; class lines
    ''' without interfaces still count toward progress so the task reaches its total.
    ''' </summary>
    Sub ResolveImplements()
        Try
            PctDoneComputer.StartNextTask()
            Dim nbrClassLinesDone As Integer = 0
            Dim classLines As LogicalLineCollection = Me.ClassLines()
            Dim nbrClassLines As Integer = classLines.ContentsCount
            Dim classLine As ClassLine
            For Each classLine In classLines.Contents
                If Not IsNothing(classLine.Interfaces) Then
                    Dim iref As InterfaceReferenceToken
                    For Each iref In classLine.Interfaces.Contents
                        StatusMessage("Resolving interface: " & iref.Value)
                        iref.ResolveIdentifier(True)
                    Next
                End If
                nbrClassLinesDone = nbrClassLinesDone + 1
                PctDoneComputer.SetCurrentTaskPctDone(nbrClassLinesDone, nbrClassLines)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fixed order: class and interface hierarchies, type names and Implements clauses are resolved
    ''' before the general identifier references, and each of those stages opens and closes its own
    ''' progress task before this one starts.
    ''' </summary>
    Sub ResolveIdentifiers()
        Try
            Me.ResolveSuperclasses()
            Me.ResolveSuperinterfaces()
            Me.ResolveTypeNames()
            Me.ResolveImplements()
            PctDoneComputer.StartNextTask()
            Dim nbrDone As Integer = 0
            Dim nbrDoneModded As Integer = 0
            Dim nbrTotal As Integer = Me.IdentifierReferenceTokens.ContentsCount
            Dim identifierReferenceToken As IdentifierReferenceToken
            For Each identifierReferenceToken In Me.IdentifierReferenceTokens.Contents.Values
                identifierReferenceToken.ResolveIdentifier(True)
                nbrDone = nbrDone + 1
                nbrDoneModded = nbrDoneModded + 1
                ' Progress and status are reported every 10 tokens: with 25 tokens updates go out
                ' at 10 and 20, and the last 5 are covered only by EndTask.
                If (nbrDoneModded Mod 10) = 0 Then
                    nbrDoneModded = 0
                    PctDoneComputer.SetCurrentTaskPctDone(nbrDone, nbrTotal)
                    StatusMessage("Analyzing " & identifierReferenceToken.Value & " in " & identifierReferenceToken.LogicalLine().Text.Trim())
                End If
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Raises a StatusMessage event with the text only; a failure in a handler is passed to
    ''' HandleException instead of stopping the calling stage.
    ''' </summary>
    Sub StatusMessage(ByVal msg As String)
        Try
            Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.StatusMessage, Nothing, Nothing, msg)
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub

    Private m_IdentifierReferenceTokens As IdentifierReferenceTokenCollection
    ''' <summary>
    ''' Read-only and created on first access; the resolution and default-instance stages iterate
    ''' its Contents.Values.
    ''' </summary>
    Public ReadOnly Property IdentifierReferenceTokens() As IdentifierReferenceTokenCollection
        Get
            If IsNothing(m_IdentifierReferenceTokens) Then
                m_IdentifierReferenceTokens = New IdentifierReferenceTokenCollection
            End If
            Return m_IdentifierReferenceTokens
        End Get
    End Property


    Private m_TypeNameTokens As TypeNameTokenCollection
    Public Property TypeNameTokens() As TypeNameTokenCollection
        Get
            If IsNothing(m_TypeNameTokens) Then
                m_TypeNameTokens = New TypeNameTokenCollection
            End If
            Return m_TypeNameTokens
        End Get
        Set(ByVal Value As TypeNameTokenCollection)
            m_TypeNameTokens = Value
        End Set
    End Property

    ''' <summary>
    ''' Two full passes over every file: overrides are first populated for every routine in the
    ''' project, and only then processed, so processing a routine in one file can see routines
    ''' populated from any other file.
    ''' </summary>
    Sub ProcessMethodOverrides()
        Try
            PctDoneComputer.StartNextTask()
            For Each vbFile As VBFile In Me.VbFiles.Values
                For Each logicalLine As LogicalLine In vbFile.AllLogicalLines.Contents
                    If logicalLine.IsRoutineLineAbstract() Then
                        DirectCast(logicalLine, RoutineLineAbstract).PopulateMethodOverrides()
                    End If
                Next
            Next
            For Each vbFile As VBFile In Me.VbFiles.Values
                For Each logicalLine As LogicalLine In vbFile.AllLogicalLines.Contents
                    If logicalLine.IsRoutineLineAbstract() Then
                        DirectCast(logicalLine, RoutineLineAbstract).ProcessMethodOverrides()
                    End If
                Next
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves each type-name token, reporting progress and a status line every 5 tokens; with 12
    ''' tokens updates go out at 5 and 10.
    ''' </summary>
    Private Sub ResolveTypeNames()
        Try
            Dim nbrDone As Integer = 0
            Dim nbrTotal As Integer = Me.TypeNameTokens.ContentsCount
            Dim nbrDoneModded As Integer = 0
            PctDoneComputer.StartNextTask()
            Dim typeNameToken As TypeNameToken
            For Each typeNameToken In Me.TypeNameTokens.Contents.Values
                typeNameToken.ResolveIdentifier(True)
                nbrDone = nbrDone + 1
                nbrDoneModded = nbrDoneModded + 1
                If nbrDoneModded = 5 Then
                    nbrDoneModded = 0
                    PctDoneComputer.SetCurrentTaskPctDone(nbrDone, nbrTotal)
                    StatusMessage("Analyzing type " & typeNameToken.Value & " in " & typeNameToken.LogicalLine().Text.Trim())
                End If

            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Resolves the superclass of each class line, raising one status message and one progress
    ''' update per class.
    ''' </summary>
    Private Sub ResolveSuperclasses()
        Try
            PctDoneComputer.StartNextTask()
            Dim classLines As LogicalLineCollection = Me.ClassLines
            Dim nbrClasses As Integer = classLines.ContentsCount
            Dim nbrDone As Integer = 0
            Dim classLine As ClassLine
            For Each classLine In classLines.Contents
                StatusMessage("Resolving superclass: " & classLine.Text)
                classLine.ResolveSuperclass()
                nbrDone = nbrDone + 1
                PctDoneComputer.SetCurrentTaskPctDone(nbrDone, nbrClasses)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Resolves each interface's superinterfaces, with one status message and one progress update
    ''' per interface.
    ''' </summary>
    Private Sub ResolveSuperinterfaces()
        Try
            PctDoneComputer.StartNextTask()
            Dim interfaceLines As LogicalLineCollection = Me.InterfaceLines
            Dim nbrInterfaces As Integer = interfaceLines.ContentsCount
            Dim nbrDone As Integer = 0
            Dim interfaceLine As InterfaceLine
            For Each interfaceLine In interfaceLines.Contents
                StatusMessage("Resolving super interface: " & interfaceLine.Text)
                interfaceLine.ResolveSuperInterfaces()
                nbrDone = nbrDone + 1
                PctDoneComputer.SetCurrentTaskPctDone(nbrDone, nbrInterfaces)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks each line with the next significant line after it; when that next line begins a Case
    ''' or ends the Select, the current line closes a Case block, and an Exit Select line is added
    ''' after it unless it already ends the block validly. No Try surrounds the task calls
    ''' themselves, so only per-line failures are caught here.
    ''' </summary>
    Sub AddExitSelectLinesToCaseBlocks()
        PctDoneComputer.StartNextTask()
        Dim logicalLine, nextLine As LogicalLine
        Dim caseLine As CaseLine
        Dim endSelectLine As EndSelectLine
        For Each vbFile As VBFile In Me.VbFiles.Values
            For Each logicalLine In vbFile.AllLogicalLines.Contents
                Try
                    nextLine = logicalLine.NextSigificantLine()
                    If Not IsNothing(nextLine) Then
                        If nextLine.IsCaseLine() Then
                            caseLine = DirectCast(nextLine, CaseLine)
                            Dim selLine As SelectLine = caseLine.SelectLine
                            ' Skipped for Select blocks that will become If statements and for
                            ' Case lines already handled; HasValidTermination is set even when
                            ' nothing was added, so each Case line is examined once.
                            If Not caseLine.HasValidTermination AndAlso Not selLine.ShouldChangeToIfStatements() Then
                                If Not logicalLine.IsValidCaseBlockTerminationLine() Then
                                    ' The line must share its parent with the Case line, so a line
                                    ' ending a nested block inside the previous Case does not get
                                    ' an Exit Select of its own.
                                    If logicalLine.Parent Is caseLine.Parent() Then
                                        logicalLine.AddSubsequentExitSelectLine()
                                    End If
                                End If
                                caseLine.HasValidTermination = True
                            End If
                        ElseIf nextLine.IsEndSelectLine() Then
                            endSelectLine = DirectCast(nextLine, EndSelectLine)
                            Dim selLine As SelectLine = DirectCast(endSelectLine.StartingLine, SelectLine)
                            If Not endSelectLine.HasValidTermination AndAlso Not selLine.ShouldChangeToIfStatements Then
                                ' Before End Select the test goes one level further out: the
                                ' line's parent's parent must be the End Select line's parent, and
                                ' the null checks guard lines that are not nested that deeply.
                                If Not logicalLine Is Nothing AndAlso Not logicalLine.Parent Is Nothing AndAlso Not logicalLine.Parent.Parent Is Nothing AndAlso Not logicalLine.IsValidCaseBlockTerminationLine() Then
                                    If logicalLine.Parent.Parent Is endSelectLine.Parent() Then
                                        logicalLine.AddSubsequentExitSelectLine()
                                    End If
                                End If
                                endSelectLine.HasValidTermination = True
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ModMain.HandleException(ex)
                End Try
            Next
        Next
        PctDoneComputer.EndTask()
    End Sub

    ''' <summary>
    ''' Asks every exit and continue line in every file to generate a label if it needs one, after
    ''' the Exit Select lines from the previous stage have been added.
    ''' </summary>
    Sub AddLabelsForExitAndContinueLines()
        Try
            PctDoneComputer.StartNextTask()
            For Each vbFile As VBFile In Me.VbFiles.Values
                For Each logicalLine As LogicalLine In vbFile.AllLogicalLines.Contents
                    If logicalLine.IsExitAggregateLine() Then
                        DirectCast(logicalLine, ExitAggregrateLine).GenerateLabelIfNecessary()
                    End If
                    If logicalLine.IsContinueLine() Then
                        DirectCast(logicalLine, ContinueLine).GenerateLabelIfNecessary()
                    End If
                Next
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For functions flagged to generate a return variable, every reference to the function name
    ''' has its token text replaced with returnValue.
    ''' </summary>
    Sub ChangeFunctionNameVariables()
        Try
            PctDoneComputer.StartNextTask()
            Dim fnLine As FunctionLine
            Dim t As Term
            For Each fnLine In Me.FunctionLines.Contents
                If fnLine.GenerateReturnVariable Then
                    For Each t In fnLine.Name.References().Contents
                        t.Token.Value = "returnValue"
                    Next
                End If
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ' Return all the logical tokens of type
    Default ReadOnly Property AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim result As New TokenCollection
            Dim vbFile As VBFile
            Dim tkn As Token
            For Each vbFile In Me.VbFiles.Values
                For Each tkn In vbFile(type).Contents
                    result.Add(tkn)
                Next
            Next
            Return result
        End Get
    End Property

    Sub DoConversion()
        Try
            ' Delete any problems recorded during the parse
            ' So DoConversion can be run multiple times
            ModDatabase.DeleteExistingConversionNotes(Me.Id)
            ' Compiler errors from a previous run are cleared too, so counts read after conversion
            ' reflect only this run.
            ModDatabase.DeleteExistingCompilerErrors(Me.Id)
            Dim startConversionTime As Date = Now
            ' These caches are shared rather than per project, so resetting them keeps entries
            ' from an earlier conversion from carrying over.
            TermCollection.TermArray = New Hashtable
            ' Start Fresh
            TargetLine.FirstWords = New Hashtable
            ExternalType.ClearCache()
            ExternalMemberInfo.ClearCache()
            If LogExternalAssemblyResolutions Then
                ExternalAssembly.OpenLog()
            End If
            If Not IsVBScriptProject() Then
                ' The current directory becomes the project directory so relative paths used later
                ' resolve against it; VBScript projects skip this step.
                System.IO.Directory.SetCurrentDirectory(Me.Directory())
            End If

            ' Created before Parse because Parse reports progress through it; the weights file
            ' name selects the task weights for the conversion run.
            PctDoneComputer = New ProjectPctDoneComputer(Me, "prjweights.txt")
            ' Timing is split three ways: setup before Parse, parse time kept in m_ParseTime, and
            ' conversion time measured from the restart after Parse; the three are added at the
            ' end.
            Dim setupTime As TimeSpan = Now.Subtract(startConversionTime)
            Me.Parse()
            startConversionTime = Now

            ' With the trial flag on and more lines than the limit, the project is marked and the
            ' run stops before any target directory is created or file written.
            If TotalLines() > TrialLines AndAlso IsTrialVersion Then
                RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.TrialLimitExceeded, Nothing, Nothing, "Trial Limit Exceeded")
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Trial_Limit_Exceeded)
                Exit Sub
            End If

            ' Target directories and copied non-VB files are put in place before resolution, and
            ' every resolution and rewrite stage finishes before ConvertToTargetLanguage writes
            ' output.
            CreateTargetDirectory()
            CreatePropertiesDirectory()
            CopyNonVBFiles()
            GenerateReturnVariables()
            Me.ResolveIdentifiers()
            Me.ProcessHandlesClauses()
            Me.ProcessMethodOverrides()

            Me.AddExitSelectLinesToCaseBlocks()
            Me.AddLabelsForExitAndContinueLines()
            Me.MarkDeadCode()
            Me.ProcessFormsDefaultInstance()
            ' Conversion should be all set now

            Me.ConvertToTargetLanguage()
            ' Conversion done on this file now.

            If Me.NbrCompilerErrors() = 0 Then
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_Successfully)
            Else
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_With_Errors)
            End If

            ' Stores the measured task weights so later runs can report progress more evenly.
            Me.PctDoneComputer.SaveNewTaskWeights()

            ModNamespaceCache.PrintNamespaceCacheStatistics()
            ModCachedResolutions.PrintCachedResolutionStatistics()
            If LogExternalAssemblyResolutions Then
                ExternalAssembly.CloseLog()
            End If

            ' Example: 2 s setup, 5 s parse and 30 s after parsing give 37 seconds, which is
            ' stored in the database and in ElapsedTime.
            Dim conversionTime As New TimeSpan(Now.Ticks - startConversionTime.Ticks)
            conversionTime = conversionTime.Add(setupTime)
            conversionTime = conversionTime.Add(m_ParseTime)
            Me.UpdateProjectConversionStats(conversionTime.TotalSeconds)
            Me.ElapsedTime = conversionTime.TotalSeconds
            Dim oldCumulativeLines As Integer = ApplicationSettings.CumulativeVBLines
            ApplicationSettings.CumulativeVBLines = ApplicationSettings.CumulativeVBLines + Me.NbrPhysicalLines
            ' Tracks usage once, on the run that crosses 3000 cumulative lines: 2900 before plus
            ' 200 now gives 3100 and triggers it, while a later run starting at 3100 does not.
            If (oldCumulativeLines < 3000) AndAlso (ApplicationSettings.CumulativeVBLines >= 3000) Then
                Tracker.Track(TrackerMode.Usage)
            End If
            Tracker.Converted(Me)
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only for the newer layout: finds forms used through a default instance and marks both the
    ''' form class and the term so conversion can generate that instance.
    ''' </summary>
    Private Sub ProcessFormsDefaultInstance()
        Try
            If Not IsVS2005() Then
                Exit Sub
            End If

            Dim identifierReferenceToken As IdentifierReferenceToken
            For Each identifierReferenceToken In Me.IdentifierReferenceTokens.Contents.Values
                Dim terms As TermCollection = identifierReferenceToken.Terms()
                Dim t1, t2 As Term
                Dim i As Integer
                ' Checks each adjacent pair of terms: a form name followed by a member that is not
                ' shared, as in Form1.Show, marks Form1; single-term references have no pairs and
                ' skip the loop.
                For i = 0 To identifierReferenceToken.Terms.ContentsCount - 2
                    t1 = identifierReferenceToken.Terms.Term(i)
                    t2 = identifierReferenceToken.Terms.Term(i + 1)
                    If t1.IsFormName AndAlso Not t2.IsShared() Then
                        MarkFormAsNeedingDefaultInstance(t1.Term)
                        t1.NeedsDefaultInstanceAfter = True
                    End If
                Next
                ' In My.Forms.Form2.Show the third term, Form2, is the form, so it is marked
                ' directly whatever member follows.
                If identifierReferenceToken.Value.ToUpper Like "MY.FORMS.*" Then
                    Dim formName As String = identifierReferenceToken.Terms.Term(2).Term
                    identifierReferenceToken.Terms.Term(2).NeedsDefaultInstanceAfter = True
                    MarkFormAsNeedingDefaultInstance(formName)
                End If
            Next
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub
    Private Sub GenerateReturnVariables()

    End Sub


    ''' <summary>
    ''' Visits every Sub line's Handles clauses, with progress counted per Sub rather than per
    ''' clause.
    ''' </summary>
    Private Sub ProcessHandlesClauses()
        Try
            PctDoneComputer.StartNextTask()
            Dim subLines As LogicalLineCollection = Me.SubLines()
            Dim nbrSubsDone As Integer = 0
            Dim nbrSubs As Integer = subLines.ContentsCount
            Dim subLine As SubLine
            For Each subLine In subLines.Contents
                Dim handlesClause As HandlesClauseToken
                For Each handlesClause In subLine.HandlesClauses.Contents
                    StatusMessage("Processing handles clause: " & subLine.Text)
                    ProcessHandlesClause(handlesClause)
                Next
                nbrSubsDone = nbrSubsDone + 1
                PctDoneComputer.SetCurrentTaskPctDone(nbrSubsDone, nbrSubs)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ' Change Handles clauses to explicit assignments
    ' you can either have the form Mybase.Blah or
    ' identifer.event 
    Protected Overridable Sub ProcessHandlesClause(ByVal h As HandlesClauseToken)
        ' The first term of the clause decides which path follows; when it has no definition the
        ' clause is left as it is.
        Dim iDefinition As IIdentifierDefinition
        iDefinition = CType(h.Terms(0), Term).Definition
        ' There are some weird cases where the "handles" clause does not pick up an event.
        If Not IsNothing(iDefinition) Then
            Dim firstTermToken As Token
            firstTermToken = CType(h.Terms(0), Term).Token
            Dim lineWithHandlesClause As LogicalLine
            lineWithHandlesClause = firstTermToken.LogicalLine()
            ' For MyBase the handler is hooked to the first assignment line inside
            ' InitializeComponent, searched across every class line matching the containing class,
            ' and the Return stops after that single hookup; when no such Sub or assignment
            ' exists, nothing is added.
            If CType(h.Terms(0), Term).Term.ToUpper = "MYBASE" Then
                ' Should have some code here to add a "IntializeComponent()" call to the constructor in some cases
                ' But we can't do that easily becuase the constructor may not be available to edit at this time.
                Dim cLine As ClassLine = lineWithHandlesClause.ContainingClassLine()
                For Each logicalLine As LogicalLine In cLine.LogicalLinesInAllMatchingClassLines().Contents
                    If logicalLine.IsSubLine() Then
                        With DirectCast(logicalLine, SubLine)
                            If .Name.Value = "InitializeComponent" Then
                                Dim initializeLine As LogicalLine
                                For Each initializeLine In .LogicalLines.Contents
                                    If initializeLine.IsAssignmentLine Then
                                        Dim assLine As AssignmentLine = DirectCast(initializeLine, AssignmentLine)
                                        assLine.EventHandlerLines.Add(h.AddEventHandlerLine(assLine))
                                        Return
                                    End If
                                Next
                            End If
                        End With
                    End If
                Next
            Else
                For Each reference As Term In iDefinition.References.Contents
                    ' The reference must be to an event handler so the first part
                    ' of the Identifier refences must be an object of the same type
                    ' as the class containing the "handles" clause
                    If reference.Token().LogicalLine().IsAssignmentLine AndAlso reference.IsLastTerm Then
                        Dim assignmentLine As AssignmentLine = DirectCast(reference.Token().LogicalLine(), AssignmentLine)
                        Dim cLine As ClassLine = lineWithHandlesClause.ContainingClassLine()
                        ' Assignments in a class that the handling class derives from are skipped,
                        ' and a handling line outside any class adds nothing.
                        If Not IsNothing(cLine) AndAlso Not cLine.IsSubClassOf(assignmentLine.ContainingClassLine) AndAlso assignmentLine.LeftSideTokens.ContentsCount = 1 Then
                            If assignmentLine.LeftSideTokens.Contents(0) Is reference.Token() Then
                                Dim firstTermString As String = "this." & CType(h.LogicalLine(), SubLine).Name.ToTargetLanguage("")
                                assignmentLine.EventHandlerLines.Add(h.AddEventHandlerLine(assignmentLine))
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs only when the CommentOutDeadCode setting is on, and then asks each VB file to mark its
    ''' own dead lines.
    ''' </summary>
    Private Sub MarkDeadCode()
        Dim vbFile As VBFile
        Try
            If ApplicationSettings.CommentOutDeadCode = False Then
                Exit Sub
            End If
            For Each vbFile In Me.VbFiles.Values
                ' Mark any lines that are dead code
                vbFile.MarkDeadCode()
            Next
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    Function TargetDirectory() As String
        ' Ends with a separator, so callers append names directly, as in TargetDirectory() &
        ' "Properties".
        Return Me.Directory & IO.Path.DirectorySeparatorChar & ModJSharp.TargetLanguageDirectory & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Reports whether the target language folder under the project directory exists on disk.
    ''' </summary>
    Function TargetDirectoryExists() As Boolean
        If System.IO.Directory.Exists(Me.TargetDirectory()) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the project file and every converted source file, then compiles and repairs in a
    ''' loop, and finally comments out remaining errors for at most 10 rounds before running the
    ''' custom tool.
    ''' </summary>
    Protected Overridable Sub ConvertToTargetLanguage()
        Try
            Dim projectFileName As String
            Me.StatusMessage("Converting to " & ModJSharp.TargetLanguageName)
            PctDoneComputer.StartNextTask()

            ' The target project file is written and its path recorded in the database before any
            ' source file is converted.
            ConvertProjectFile()
            UpdateProjectTargetProjectName()
            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()
            Dim vbFileDone As VBFile
            For Each vbFileDone In Me.VbFiles().Values
                Dim sw As System.IO.StreamWriter
                Me.StatusMessage("Converting File: " & vbFileDone.FileNameWithoutDirectory())
                projectFileName = vbFileDone.CompleteTargetFileName()
                ' Creates any missing folders for the target path, then converts the file and
                ' writes its target lines before closing the writer.
                ModMain.CreateDirectoryIfNeeded(projectFileName)
                sw = New System.IO.StreamWriter(projectFileName)
                vbFileDone.ConvertToTargetLanguage()
                vbFileDone.WriteTargetLinesTo(sw)
                sw.Close()
            Next
            PctDoneComputer.EndTask()

            Me.PctDoneComputer.StartNextTask()
            StatusMessage("Making Final Corrections")
            ' Maps each compile result signature to how often it has been seen, so repeats of the
            ' same error set can be detected.
            Dim compileResults As Hashtable = New Hashtable()
            Me.Compiler = New TargetLanguageCompiler(Me)
            Me.Compiler.CompileProject()
            compileResults.Add(Me.Compiler.CompilerResults.Signature, 1)
            Me.PctDoneComputer.EndTask()
            Me.PctDoneComputer.StartNextTask()
            ' i starts at 1 and rises once per successful fix, so with a limit of 99 a round
            ' allows at most 97 recompiles before MaxCompilesReached is raised.
            Dim nbrLoops As Integer = 99
            Dim maxErrorTraps As Integer = 10
            Dim nbrErrorTraps As Integer = 0
            Dim i As Integer = 1
            ' The reconverted-line tables for these two error kinds are reset so a run starts
            ' without lines recorded by an earlier one.
            CompilerErrorVJS1223.LinesReconverted = New Hashtable
            CompilerErrorVJS1227.LinesReconverted = New Hashtable
CompileProject:
            ' The loop continues while FixProject returns True, recompiling after each pass.
            While Me.Compiler.FixProject
                i = i + 1
                If i >= nbrLoops Then
                    ' We don't want to get caught in a endless loop
                    Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.MaxCompilesReached, Me, nbrLoops, "Max Compiles of " & nbrLoops & " Reached")
                    Exit While
                Else
                    StatusMessage("Making Final Corrections " & i)
                    Me.Compiler.CompileProject()
                    ' We can get into an endless loop between JSharp and us
                    ' on VJS1223. We can change them code so that by adding missing return statements at the end
                    ' JSharp flags a VJS1223 error. Then if we try to put the missing return statement
                    ' in the VJSharpCodeProvider, we get flagged with a VJS1227 error
                    ' This logic tries to make sure we are not getting an endless cycle between
                    ' VJSharpCodeProvider and this code
                    If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
                        ' Make sure we haven't hit the same set of error twice
                        If compileResults.ContainsKey(Me.Compiler.CompilerResults.Signature) Then
                            ' For JSharp a signature seen for the sixth time ends the loop: the
                            ' first compile records 1, each repeat raises the count, and when the
                            ' stored count is already 5 the test passes.
                            If CInt(compileResults(Me.Compiler.CompilerResults.Signature)) > 4 Then
                                Exit While
                            Else
                                compileResults(Me.Compiler.CompilerResults.Signature) = CInt(compileResults(Me.Compiler.CompilerResults.Signature)) + 1
                            End If
                        Else
                            compileResults.Add(Me.Compiler.CompilerResults.Signature, 1)
                        End If
                    End If
                End If
            End While
            ' Remaining errors are handled by commenting out their target lines, at most 10 times
            ' per conversion as counted by nbrErrorTraps.
            If (Me.Compiler.CompilerResults.CompilerErrors.ContentsCount > 0) AndAlso (nbrErrorTraps < maxErrorTraps) Then
                ' Look here to comment out errors that we are not going to deal with
                nbrErrorTraps = nbrErrorTraps + 1
                Dim ce As CompilerError
                Dim reconverted As Boolean = False
                For Each ce In Me.Compiler.CompilerResults.CompilerErrors.Contents
                    Dim tl As TargetLine
                    tl = ce.TargetLine
                    If Not tl Is Nothing Then
                        ' Target lines already holding the warning marker text are left alone;
                        ' InStr returning 0 means the marker is absent.
                        If InStr(tl.Text, "LorneRex Warning:") = 0 Then
                            ' We don't want to change any VBConversion error messages
                            ' that we put into the code
                            tl.CommentOutCompilerError()
                            reconverted = True
                        End If
                    End If
                Next
                If reconverted Then
                    Me.Compiler.RewriteTargetLines()
                    ' Resetting i gives the next fix round a fresh compile budget, and the GoTo
                    ' returns to the fix loop only when errors remain after the recompile.
                    i = 0
                    Me.Compiler.CompileProject()
                    ' If we still have errors we need to recompile the project
                    ' Otherwise we can print out what we have
                    If Me.Compiler.CompilerResults.CompilerErrors.ContentsCount > 0 Then
                        GoTo CompileProject
                    End If
                End If
            End If
            StatusMessage("Run Custom Tool")
            Me.Compiler.RunCustomTool()
            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()
            UpdateStats()
            PctDoneComputer.EndTask()
            ' ConversionDone is raised only when every step above ran without an exception
            ' reaching this method's handler.
            Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only newer-layout projects get a Properties folder under the target directory;
    ''' CreateDirectory leaves an existing folder in place, and any failure is ignored.
    ''' </summary>
    Private Sub CreatePropertiesDirectory()
        Try
            If Me.IsVS2005() Then
                System.IO.Directory.CreateDirectory(Me.TargetDirectory & "Properties")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The target directory is created along with any missing parent folders; failures are ignored.
    ''' </summary>
    Private Sub CreateTargetDirectory()
        Try
            System.IO.Directory.CreateDirectory(Me.TargetDirectory)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateStats()
        Try
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a fraction, not a percent: 200 target lines with 10 lines in error give 0.95, and a
    ''' project with no target lines gives 0; warnings count as errors here because ignoreWarnings
    ''' is False.
    ''' </summary>
    Function PctAccurate() As Double
        If Me.NbrTargetLines = 0 Then
            Return 0.0
        End If
        Return (Me.NbrTargetLines - Me.NbrTargetLinesInError(False)) / (Me.NbrTargetLines())
    End Function

    Private Sub CopyNonVBFiles()
        ' The web info file sits beside the project file with .webinfo appended to the project
        ' file's full name.
        Dim webInfoFileName As String = FileName & ".webinfo"
        Try
            For Each fileName As String In Me.NonVbFiles.Values
                ' Files already inside the target directory are skipped, so regenerating a project
                ' does not copy earlier output into itself.
                If fileName Like Me.TargetDirectory() & "*" Then
                    ' if we are regenerating the project just ignore any files in the target directory
                Else
                    Dim parts() As String = Split(fileName, "\")
                    Dim shortName As String = parts(UBound(parts))

                    Me.StatusMessage("Copying File: " & fileName)
                    ' The part after the project directory and its separator is appended to the
                    ' target directory: with directory C:\App, C:\App\Images\a.png yields
                    ' Images\a.png under the target.
                    Dim target As String = Me.TargetDirectory() & Mid(fileName, Me.Directory.Length + 2)
                    ModMain.CopyFile(fileName, target)

                    ' In .aspx, .asax, .ascx and config files, VB.NET is referenced
                    ' This can generate errors when imported by VB - so we need to modify it.
                    Me.StatusMessage("Changing Language References in " & fileName)
                    ' Only web.config, .asax, .aspx and .ascx files get their language references
                    ' rewritten; every other copied file continues to the next entry.
                    If (shortName.ToUpper = "WEB.CONFIG") OrElse _
                                     (fileName Like "*.asax") OrElse _
                                     (fileName Like "*.aspx") OrElse _
                                     (fileName Like "*.ascx") Then
                    Else
                        Continue For
                    End If
                    ModMain.ChangeLanguageReferencesToTargetLanguage(target)
                End If
            Next


            ' When making a regeneration of the target project, we need to make sure
            ' that any files that refer to files in the project file directory are
            ' changed to point to the target directory
            If System.IO.Directory.Exists(Me.Directory() & "\My Project") Then
                ' Non-VB files in My Project go to Properties under the target directory: for
                ' C:\App\My Project\Settings.settings, the match of \My Project\ starts at 7, so
                ' C:\App\ plus the target folder plus \Properties\ plus Settings.settings is
                ' built.
                For Each fileName As String In System.IO.Directory.GetFiles(Me.Directory() & "\My Project")
                    If Not fileName.ToUpper Like "*.VB" Then
                        ' Leave vb files alone - they are handled by the conversion process
                        Dim p As Integer = InStr(fileName, "\My Project\")
                        Dim targetFileName As String = Left(fileName, p) & ModJSharp.TargetLanguageDirectory & "\Properties\" & Mid(fileName, p + 12)
                        ' Need to pass the copy command an absolute name so it doesn't handle the name. 
                        ' in some way
                        ModMain.CopyFile(fileName, targetFileName)
                    End If
                Next
            End If


            ' Every other top-level folder except the target folder and My Project is copied; bin
            ' also has its immediate subfolders copied, as bin\Debug, since CopyDirectory handles
            ' one level only.
            For Each dirName As String In System.IO.Directory.GetDirectories(Me.Directory())
                Dim parts() As String = dirName.Split("\"c)
                Dim shortDirName As String = parts(UBound(parts))
                Select Case shortDirName
                    Case ModJSharp.TargetLanguageDirectory, "My Project"
                    Case Else
                        CopyDirectory(shortDirName)
                        If String.Compare(shortDirName, "bin", True) = 0 Then
                            ' For websites there can be subdirectories of bin that represent different configurations
                            For Each binDirName As String In System.IO.Directory.GetDirectories(dirName)
                                parts = binDirName.Split("\"c)
                                Dim dirName1 As String = parts(UBound(parts) - 1) & "\" & parts(UBound(parts))
                                CopyDirectory(dirName1)
                            Next
                        End If
                End Select
            Next


            If System.IO.File.Exists(webInfoFileName) Then
                Dim sr As New System.IO.StreamReader(webInfoFileName)
                Dim textWebInfo As String = sr.ReadToEnd()
                Dim webInfoLines() As String
                Dim webInfoLine As String
                ' The file is split on CRLF, and each line that names a .vbproj is rebuilt segment
                ' by segment on / while all other lines are written unchanged.
                webInfoLines = Split(textWebInfo, vbCrLf)
                sr.Close()

                Dim targetWebInfoFileName As String = TargetDirectory() & TargetFileName & ".webinfo"
                Dim sw As New System.IO.StreamWriter(targetWebInfoFileName)
                For Each webInfoLine In webInfoLines
                    ' Example: the segment "App.vbproj" becomes "<target dir>/App.csproj" for a C#
                    ' target. The new name follows TargetFileName for every target language.
                    If webInfoLine Like "*.vbproj*" Then
                        Dim webInfoParts() As String
                        webInfoParts = Split(webInfoLine, "/")
                        Dim webInfoPart As String
                        Dim p As String
                        For Each webInfoPart In webInfoParts
                            If webInfoPart Like "*.vbproj*" Then
                                p = p & "/" & ModJSharp.TargetLanguageDirectory & "/" & webInfoPart
                                p = Replace(p, ".vbproj", ModJSharp.TargetLanguageProjectSuffix & "." & ModJSharp.TargetLanguageProjectExtension)
                            Else
                                If p = "" Then
                                    p = webInfoPart
                                Else
                                    p = p & "/" & webInfoPart
                                End If
                            End If
                        Next
                        sw.WriteLine(p)
                    Else
                        sw.WriteLine(webInfoLine)
                    End If
                Next
                sw.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies only files directly in the folder, not its subfolders, and skips .vb, .aspx and .ascx
    ''' files in any letter case. Example: with folder bin\Debug and C:\App\bin\Debug\x.dll, the
    ''' match starts at 7, so the target is C:\App\ plus the target folder plus \bin\Debug\x.dll.
    ''' Errors are ignored.
    ''' </summary>
    Private Sub CopyDirectory(ByVal dirName As String)
        Dim fileName As String
        Dim targetFileName As String
        Try
            For Each fileName In System.IO.Directory.GetFiles(Directory & "\" & dirName)
                If Not (fileName.ToUpper Like "*.VB" OrElse fileName.ToUpper Like "*.ASPX" OrElse fileName.ToUpper Like "*.ASCX") Then
                    Dim p As Integer = InStr(fileName, "\" & dirName & "\")
                    targetFileName = Left(fileName, p) & ModJSharp.TargetLanguageDirectory & "\" & dirName & "\" & Mid(fileName, p + dirName.Length + 2)
                    ModMain.CopyFile(fileName, targetFileName)
                End If
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Each file's list is cleared first so repeated calls do not pile up errors; a project error
    ''' is then attached only when it names a file and that file's CompilerErrors accessor yields a
    ''' collection.
    ''' </summary>
    Sub StoreCompilerErrorsInFiles()
        Try
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                vbFile.CompilerErrors = Nothing
            Next
            If Not IsNothing(Me.CompilerErrors) Then
                Dim compilerError As CompilerError
                For Each compilerError In Me.CompilerErrors.Contents
                    If Not IsNothing(compilerError.VbFile()) AndAlso Not IsNothing(compilerError.VbFile.CompilerErrors) Then
                        compilerError.VbFile.CompilerErrors().Add(compilerError)
                    End If
                Next
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The target project file goes into the target directory under TargetFileName; VBScript
    ''' projects are skipped.
    ''' </summary>
    Public Sub ConvertProjectFile()
        Try
            ' VB Script Projects don't have a separate project file we know about
            If Not Me.IsVBScriptProject() Then
                StatusMessage("Converting Project File: " & TargetFileName)
                Dim targetProjectFileName As String = TargetDirectory() & TargetFileName
                Dim sw As New System.IO.StreamWriter(targetProjectFileName)
                WriteTargetProjectFile(sw)
                sw.Close()
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Sized to the file count and filled in the table's enumeration order; an empty project gives
    ''' a zero-length array, and an exception gives Nothing.
    ''' </summary>
    Public Function TargetFileNames() As String()
        Try
            Dim result(Me.VbFiles.Count - 1) As String
            Dim i As Integer = 0
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                result(i) = vbFile.CompleteTargetFileName()
                i = i + 1
            Next
            Return result
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Drops the last 7 characters, the length of .vbproj, adds the target suffix and extension,
    ''' and keeps only the last path part: C:\App\Web.vbproj with suffix S and extension E gives
    ''' WebS.E.
    ''' </summary>
    ReadOnly Property TargetFileName() As String
        Get
            ' Chop off .vbproj
            Dim p As String = Left$(Me.FileName, Me.FileName.Length - 7) & _
                                  ModJSharp.TargetLanguageProjectSuffix & "." & _
                                  ModJSharp.TargetLanguageProjectExtension
            Dim parts() As String = Split(p.Replace("/", "\"), "\")
            Return parts(UBound(parts))
        End Get
    End Property


    ''' <summary>
    ''' Copies the source project file line by line, dropping some lines, rewriting names,
    ''' extensions and paths, inserting attributes the target needs, and replacing the reference
    ''' block with manual references followed by the original entries.
    ''' </summary>
    Private Sub WriteTargetProjectFile(ByVal sw As System.IO.StreamWriter)
        Try
            Dim defineConstants As String = ""
            Dim configName As String = ""
            Dim line As String
            Dim nextLine As String = ""
            Dim i As Integer
            ' nextLine is a one-line lookahead used to spot a Compile item followed by a Link
            ' element.
            For i = 0 To Me.Lines.Count - 1
                line = CType(Me.Lines(i), String)
                If i < Me.Lines.Count - 1 Then
                    nextLine = CType(Me.Lines(i + 1), String)
                Else
                    nextLine = ""
                End If
                ' Handle the changing of elements that need to be deleted for JSharp
                If ShouldIncludeProjectFileLineInTarget(line) Then
                    line = Replace(line, "<VisualBasic", "<" & ModJSharp.TargetLanguageNameInProjectFile)
                    line = Replace(line, "</VisualBasic", "</" & ModJSharp.TargetLanguageNameInProjectFile)
                    ' The target project sits one folder deeper than the source, so relative hint
                    ' paths get an extra ..\ prefix.
                    line = Replace(line, "HintPath = """, "HintPath = ""..\")

                    ' File extensions are swapped only when followed by a quote or a <, in each of
                    ' the four letter cases, so RelPath = "Form1.vb" gets the target extension
                    ' while .vb inside longer names is left.
                    line = Replace(line, ".vb""", "." & ModJSharp.TargetLanguageFileExtension & """")
                    line = Replace(line, ".VB""", "." & ModJSharp.TargetLanguageFileExtension & """")
                    line = Replace(line, ".Vb""", "." & ModJSharp.TargetLanguageFileExtension & """")
                    line = Replace(line, ".vB""", "." & ModJSharp.TargetLanguageFileExtension & """")

                    line = Replace(line, ".vb<", "." & ModJSharp.TargetLanguageFileExtension & "<")
                    line = Replace(line, ".VB<", "." & ModJSharp.TargetLanguageFileExtension & "<")
                    line = Replace(line, ".Vb<", "." & ModJSharp.TargetLanguageFileExtension & "<")
                    line = Replace(line, ".vB<", "." & ModJSharp.TargetLanguageFileExtension & "<")

                    line = Replace(line, "VbMyResourcesResXFileCodeGenerator", "ResXFileCodeGenerator")

                    line = Replace(line, "TreatWarningsAsErrors = ""true""", "TreatWarningsAsErrors = ""false""")

                    ' This following is to handle some of the unrecognized inner text attributes for project related files
                    line = FixProjectReferenceLine(line)

                    If Not (line Is Nothing) Then
                        If IsVS2005() Then
                            ' A newer-layout Compile include followed by a Link element is a
                            ' linked file: the quoted name from the first quote onward is cut out,
                            ' minus the closing >, passed through FixLinkedFileName and closed
                            ' again with >.
                            If line.Trim Like "<Compile Include=*" _
                                 AndAlso nextLine.Trim Like "<Link>*" Then
                                Dim p As Integer = InStr(line, """")
                                Dim linkFileName As String = Mid(line.TrimEnd, p)
                                linkFileName = Left(linkFileName, linkFileName.Length - 1)
                                line = Left(line, p - 1) & FixLinkedFileName(linkFileName) & ">"
                            End If
                        Else
                            ' In the older layout the linked path sits on its own Link = "..."
                            ' attribute line and is rewritten from the first quote onward.
                            If line.Trim Like "Link = *" Then
                                Dim p As Integer = InStr(line, """")
                                Dim linkFileName As String = Mid(line, p)
                                line = Left(line, p - 1) & FixLinkedFileName(linkFileName)
                            End If
                        End If
                    End If
                    If IsVS2005() Then
                        line = Replace(line, "My Project\", "Properties\")
                        ' WarningsAsErrors elements are dropped in the newer layout, and just
                        ' before </Project> an Import of the target language's MSBuild targets
                        ' file is written.
                        If line.Trim Like "<WarningsAsErrors>*" Then
                            Continue For
                        Else
                            If line.Trim = "</Project>" Then
                                sw.WriteLine("<Import Project=""$(MSBuildBinPath)/Microsoft." & ModJSharp.TargetLanguageNameInProjectFileMixedCase & ".targets"" />")
                            End If
                        End If
                        ' The fixed GUID text is replaced with the target's project type GUID
                        ' wherever it appears on the line.
                        line = Replace(line, "F184B08F-C81C-45F6-A57F-5ABD9991F28F", ModJSharp.TARGET_PROJECT_TYPE_GUID)


                        If line Is Nothing Then
                            line = ""
                        End If
                    End If
                    ' Folds the older layout's DefineDebug and DefineTrace attributes, expected on
                    ' the next two lines, into one value: empty constants with both set to true
                    ' give DefineConstants = "DEBUG;TRACE", and X=1 with only DefineDebug true
                    ' gives "X=1;DEBUG".
                    If ProjectFileLineName(line) = "DefineConstants" Then
                        defineConstants = ProjectFileLineValue(line)
                        If ProjectFileLineName(CType(Me.Lines(i + 1), String)) = "DefineDebug" Then
                            If ProjectFileLineValue(CType(Me.Lines(i + 1), String)) = "true" Then
                                If defineConstants = "" Then
                                    defineConstants = "DEBUG"
                                Else
                                    defineConstants = defineConstants & ";DEBUG"
                                End If
                            End If
                        End If
                        If ProjectFileLineName(CType(Me.Lines(i + 2), String)) = "DefineTrace" Then
                            If ProjectFileLineValue(CType(Me.Lines(i + 2), String)) = "true" Then
                                If defineConstants = "" Then
                                    defineConstants = "TRACE"
                                Else
                                    defineConstants = defineConstants & ";TRACE"
                                End If
                            End If
                        End If
                        line = "                 DefineConstants = """ & defineConstants & """"
                    End If
                    ' A warning level of 1 is raised to 4; other levels pass through.
                    If ProjectFileLineName(line) = "WarningLevel" AndAlso _
                                    ProjectFileLineValue(line) = "1" Then
                        line = "                 WarningLevel = ""4"""
                    End If
                    ' Remembers the configuration name from a Name line that directly follows
                    ' <Config, so the OutputPath line of the same Config gets it appended: Name =
                    ' "Debug" then OutputPath = "bin\" becomes bin\Debug\.
                    If ProjectFileLineName(line) = "Name" AndAlso _
                             ProjectFileLineName(CType(Me.Lines(i - 1), String)) = "<Config" Then
                        configName = ProjectFileLineValue(line)
                    End If
                    If ProjectFileLineName(line) = "OutputPath" Then
                        line = "                   OutputPath = """ & ProjectFileLineValue(line) & _
                        configName & "\"""
                    End If
                    ' These inserts write an extra attribute line before the current one, keyed to
                    ' attributes expected in each older-layout Config element.
                    If ProjectFileLineName(line) = "BaseAddress" Then
                        sw.WriteLine("                  AllowUnsafeBlocks = ""false""")
                    End If

                    If ProjectFileLineName(line) = "ConfigurationOverrideFile" Then
                        sw.WriteLine("                  CheckForOverFlowUnderFlow = ""false""")
                    End If
                    If ProjectFileLineName(line) = "DebugSymbols" Then
                        sw.WriteLine("                  DocumentationFile = """"")
                    End If
                    If ProjectFileLineName(line) = "IncrementalBuild" Then
                        sw.WriteLine("                  FileAlignment = ""4096""")
                    End If
                    If ProjectFileLineName(line) = "Optimize" Then
                        sw.WriteLine("                  NoStdLib = ""false""")
                        sw.WriteLine("                  NoWarn = """"")
                    End If

                    ' The reference block opener is written, then the manually added references,
                    ' then the remaining block lines through its end marker, passing only through
                    ' FixProjectReferenceLine; i advances past the block so the outer loop resumes
                    ' after it.
                    If StartOfReferences(Me.Lines, i) Then
                        sw.WriteLine(line)
                        Me.WriteManuallyAddedReferences(sw)

                        ' Skip until end of references
                        While Not EndOfReferences(line)
                            i = i + 1
                            line = CType(Me.Lines(i), String)
                            line = Me.FixProjectReferenceLine(line)
                            sw.WriteLine(line)
                            If i = Me.Lines.Count - 1 Then
                                Exit While
                            End If
                        End While
                    Else
                        sw.WriteLine(line)
                    End If

                End If
            Next
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' A relative ProjectReference gets ..\ prepended after the 27-character prefix, so
    ''' Include="Lib\Lib.vbproj" becomes Include="..\Lib\Lib.vbproj"; paths containing a colon are
    ''' left unchanged. Leading indentation is dropped from rewritten lines.
    ''' </summary>
    Private Function FixProjectReferenceLine(ByVal l As String) As String
        Try
            If l.Trim Like "<ProjectReference Include=""*" AndAlso InStr(l, ":") = 0 Then
                Return "<ProjectReference Include=""..\" & Mid(l.Trim, 28)
            ElseIf l.Trim Like "HintPath = ""..\*" AndAlso ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
                Return "HintPath = ""..\..\" & Mid(l.Trim, 16)
            Else
                Return l
            End If
        Catch ex As Exception
            Return l
        End Try

    End Function

    ''' <summary>
    ''' Strips the quotes, adds one more ..\ to a relative path because the target project is one
    ''' folder deeper, inserts the target language folder before the last path part, and puts the
    ''' quotes back.
    ''' </summary>
    Private Function FixLinkedFileName(ByVal fileName As String) As String
        Dim fixedFileName As String = Replace(fileName, """", "")
        If fixedFileName Like "..\*" Then
            fixedFileName = "..\" & fixedFileName
        End If
        Dim p As Integer = ModMain.InStrLast(fixedFileName, "\")
        fixedFileName = """" & Left(fixedFileName, p) & ModJSharp.TargetLanguageDirectory & "\" & Mid(fixedFileName, p + 1) & """"

        Return fixedFileName

    End Function
    ' Used to find the start of a reference line.
    Private Function StartOfReferences(ByVal lines As ArrayList, ByVal i As Integer) As Boolean
        Try
            Dim l As String = CStr(lines(i))
            If Me.IsVS2005() Then
                If ModMain.StripWhitespace(l) = "<ItemGroup>" AndAlso ModMain.StripWhitespace(CStr(lines(i + 1))) Like "<Reference *" Then
                    Return True
                End If
            ElseIf ModMain.StripWhitespace(l) = "<References>" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function


    ' Used to find the end of a reference
    Private Function EndOfReferences(ByVal l As String) As Boolean
        Try
            If Me.IsVS2005() Then
                If ModMain.StripWhitespace(l) = "</ItemGroup>" Then
                    Return True
                End If
            ElseIf ModMain.StripWhitespace(l) = "</References>" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes only references flagged ManuallyAdded, which are the built-ins added by
    ''' AddBuiltInReferences, in their target language form.
    ''' </summary>
    Private Sub WriteManuallyAddedReferences(ByVal sw As System.IO.StreamWriter)

        Dim ref As AssemblyReference
        Try
            For Each ref In Me.References.Contents
                If ref.ManuallyAdded Then
                    sw.WriteLine(ref.ToTargetLanguage(""))
                End If
            Next
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first space-separated word of the trimmed line: DefineConstants = "X" gives
    ''' DefineConstants and &lt;Config gives &lt;Config; a blank line gives "".
    ''' </summary>
    Private Function ProjectFileLineName(ByVal line As String) As String
        Try
            Dim parts() As String
            Dim name As String
            If Trim(line).Length = 0 Then
                Return ""
            End If
            parts = Split(Trim(line), " ")
            name = parts(0)
            Return name
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the last space-separated word with quotes removed: OutputPath = "bin\" gives bin\,
    ''' but Name = "My App" gives only App.
    ''' </summary>
    Private Function ProjectFileLineValue(ByVal line As String) As String
        Try
            Dim parts() As String
            Dim value As String
            If Trim(line).Length = 0 Then
                Return ""
            End If
            parts = Split(Trim(line), " ")
            value = parts(UBound(parts))
            value = Replace(value, """", "")
            Return value
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Matches on the uppercased first word alone, so it targets attribute-style lines and opening
    ''' tags such as &lt;Import; element-style lines like
    ''' &lt;OptionStrict&gt;On&lt;/OptionStrict&gt; have a different first word and are kept. A
    ''' failure keeps the line.
    ''' </summary>
    Private Function ShouldIncludeProjectFileLineInTarget(ByVal line As String) As Boolean
        Try
            Dim parts() As String
            parts = Split(Trim(line.ToUpper), " ")
            If UBound(parts) < 0 Then
                Return True
            End If
            Select Case parts(0)
                Case "ASSEMBLYORIGINATORKEYFILE"
                    Return False
                Case "ASSEMBLYORIGINATORKEYMODE"
                    Return False
                Case "DEFINEDEBUG"    ' handled specially with TRACE
                    Return False
                Case "DEFINETRACE"    ' handled specially by treating them as part of TRACE
                    Return False
                Case "OPTIONCOMPARE"
                    Return False
                Case "OPTIONEXPLICIT"
                    Return False
                Case "OPTIONSTRICT"
                    Return False
                Case "<IMPORTS>"
                    Return False
                Case "<IMPORT"
                    Return False
                Case "</IMPORTS>"
                    Return False
                Case "</NOWARN>"
                    Return False
                Case Else
                    If parts(0).Trim Like "<NOWARN>*" Then
                        Return False
                    End If
            End Select
            Return True

        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' The full project file name, used wherever the project is shown or logged as text.
    ''' </summary>
    Overrides Function ToString() As String
        Return Me.FileName
    End Function

    ''' <summary>
    ''' Total target lines across all VB files, the denominator in PctAccurate.
    ''' </summary>
    Public Function NbrTargetLines() As Integer
        Dim result As Integer = 0
        Dim vbFile As VBFile
        Try
            For Each vbFile In Me.VbFiles.Values
                result = result + vbFile.TargetLines.ContentsCount
            Next
            Return result
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return result
        End Try
    End Function

    Public Function NbrTargetLinesInError(Optional ByVal ignoreWarnings As Boolean = False) As Integer
        Try
            Dim result As Integer = 0
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                Dim lastErrorLine As Integer = -1
                Dim ce As CompilerError
                For Each ce In vbFile.CompilerErrors.Contents
                    If ce.CompilerError.Line <> lastErrorLine Then
                        If ignoreWarnings And ce.CompilerError.IsWarning Then

                        Else
                            result = result + 1
                            lastErrorLine = ce.CompilerError.Line
                        End If
                    End If
                Next
            Next
            Return result
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return 0
        End Try
    End Function
    ' Find the solution file that this project will be put inside of
    Private Function FindSolutionFileName() As String
        Dim fName As String
        Dim pos As Integer
        Dim filePath As String
        Try
            filePath = Me.Directory
            Do
                For Each fName In System.IO.Directory.GetFiles(filePath, "*.sln")
                    Return fName
                Next

                pos = filePath.LastIndexOf("\")
                If pos = -1 Then
                    Return ""
                Else
                    filePath = filePath.Substring(0, pos)
                End If
            Loop
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the first configuration whose output folder holds the assembly as a .dll: OutputPath
    ''' bin\ with AssemblyName App checks the project directory's bin\App.dll. OutputPath is
    ''' expected to end with a separator, and "" means none exists.
    ''' </summary>
    Public Function OutputFileName() As String
        Try
            For Each config As ProjectConfig In Me.ProjectConfigs()
                Dim fname As String = Me.Directory() & "\" & config.OutputPath & Me.AssemblyName() & ".dll"
                If System.IO.File.Exists(fname) Then
                    Return fname
                End If
            Next
            Return ""
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
            Return ""
        End Try
    End Function
    ' Put vb code problem records into the database
    Public Overrides Sub InsertVBCodeProblems()

        Try
            PctDoneComputer.StartNextTask()
            MyBase.InsertVBCodeProblems()

            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingProject, Me, Nothing, "Checking Project")

            If Not System.IO.File.Exists(Me.FileName()) Then
                ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Project_File_Not_Found, "")

            ElseIf IsVS2005() AndAlso Not IsDotNetFramework20 Then
                ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.VB_2005_Project, "")

            ElseIf Not IsVS2005() AndAlso IsDotNetFramework20 Then
                ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.VB_2002_2003_Project, "")

            ElseIf Not Me.IsProjectFileValid Then
                ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Invalid_Project_File, "")

            Else
                If Not Me.OptionExplicit Then
                    ModDatabase.InsertProjectProblem(Me, _
                                                ModProblemTypes.ProblemTypes.Project_Option_Explicit_Off, _
                                                ModDatabase.SubstituteLongDescription( _
                                                    ModProblemTypes.ProblemTypes.Project_Option_Explicit_Off, _
                                                    Me.FileNameWithoutDirectory))

                End If
                If Not Me.OptionStrict Then
                    ModDatabase.InsertProjectProblem(Me, _
                                                ModProblemTypes.ProblemTypes.Project_Option_Strict_Off, _
                                                ModDatabase.SubstituteLongDescription( _
                                                   ModProblemTypes.ProblemTypes.Project_Option_Strict_Off, _
                                                   Me.FileNameWithoutDirectory))
                End If
                If Me.VbFiles.Count = 0 Then
                    ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.No_VB_Files_in_Project, "")
                End If
                RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingAssemblies, Me, Nothing, "Checking Assemblies")
                ' A local compiler, not the Compiler property, works out the compiler parameters;
                ' each reference it could not locate is recorded as a missing assembly.
                Dim Compiler As New TargetLanguageCompiler(Me)
                Compiler.GenerateCompilerParameters()
                Dim aRef As AssemblyReference
                For Each aRef In Compiler.UnfoundAssemblies
                    ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Missing_Assembly, _
                                                ModDatabase.SubstituteLongDescription( _
                                                        ModProblemTypes.ProblemTypes.Missing_Assembly, _
                                                        aRef.Name))
                Next
                PctDoneComputer.EndTask()

                PctDoneComputer.StartNextTask()
                Dim nbrDone As Integer = 0
                For Each vbFile As VBFile In Me.VbFiles.Values
                    RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingFile, vbFile, Nothing, "Checking " & vbFile.FileNameWithoutDirectory)
                    ' Progress is reported before each file is checked, so it shows files
                    ' completed so far: 0/3, 1/3 and 2/3 for three files.
                    PctDoneComputer.SetCurrentTaskPctDone(nbrDone, Me.VbFiles.Count)
                    vbFile.InsertVBCodeProblems()
                    nbrDone = nbrDone + 1
                Next
            End If
            PctDoneComputer.EndTask()
        Catch ex As Exception
            ModMain.HandleException(Me, ex)
        End Try
    End Sub

    ' Triggered when the user wants us to find all the problems with the Vb code
    Public Sub FindVBCodeProblems(ByVal problemType As ModMain.ProblemType)
        Try
            Me.PctDoneComputer = New ProjectPctDoneComputer(Me, "codeprob.txt")
            Me.Parse()

            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.StartChecking, Nothing, Nothing, "")

            ' Delete any problems recorded during the parse
            ' So we can run DoCheck multiple times
            ModDatabase.DeleteExistingVBCodeProblems(Me.Id())
            ' So DoConversion can be run multiple times
            ModDatabase.DeleteExistingConversionNotes(Me.Id())
            ' Delete any problems recorded during the parse
            ' So DoConversion can be run multiple times
            ModDatabase.DeleteExistingCompilerErrors(Me.Id())


            Me.InsertVBCodeProblems()
            Me.PctDoneComputer.SaveNewTaskWeights()

            If HasCriticalProblems() Then
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Cant_Convert)
            End If
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.DoneChecking, Nothing, Nothing, "")

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ' Determines if the file has any Critical Problems
    Function HasCriticalProblems() As Boolean
        ' Any nonzero count of critical problems in the database counts.
        If ModDatabase.GetNbrCriticalProblems(Me.Id()) = 0 Then
            Return False
        End If
        Return True
    End Function

    ' Collect the resolutionErrors for all Vb Files
    Function ResolutionErrors() As ArrayList
        Dim result As New ArrayList
        Dim vbFile As VBFile
        Dim de As IDictionaryEnumerator
        de = Me.VbFiles.GetEnumerator()
        While de.MoveNext
            vbFile = CType(de.Value, VBFile)
            result.AddRange(vbFile.ResolutionErrors())
        End While
        Return result
    End Function

    Function NbrCompilerErrors() As Integer

        Return ModDatabase.GetNbrCompilerErrors(Me.Id())

    End Function

    Function NbrNotes() As Integer
        Return ModDatabase.GetNbrNotes(Me.Id())
    End Function


    Function NbrProblems() As Integer

        Return ModDatabase.GetNbrProblems(Me.Id())

    End Function

    ''' <summary>
    ''' Linear scan over the VB files returning the first with the given id, or Nothing when none
    ''' matches.
    ''' </summary>
    Function FileForId(ByVal fileId As Integer) As VBFile
        Dim f As VBFile
        For Each f In Me.VbFiles.Values
            If f.Id = fileId Then
                Return f
            End If
        Next
        Return Nothing
    End Function

    Sub UpdateProjectTargetProjectName()
        ' Stores the full path of the target project file, the same path ConvertProjectFile writes
        ' to.
        ModDatabase.UpdateProjectTargetProjectName(Me.Id, Me.TargetDirectory() & Me.TargetFileName)
    End Sub

    Sub UpdateProjectConversionStats(ByVal elapsedTime As Double)
        ModDatabase.UpdateProjectConversionStats(Me.Id(), elapsedTime)
    End Sub
    Sub UpdateProjectStatus(ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        ModDatabase.UpdateProjectStatus(Me.Id(), projectStatusId)
    End Sub

    Function ProjectStatus() As ModProjectStatus.ProjectStatus
        Return DirectCast(ModDatabase.GetProject(Me.Id())("ProjectStatusId"), ModProjectStatus.ProjectStatus)
    End Function

    Overridable Function IsVS2005() As Boolean
        ' The major version is compared as a number. "8.0.50727" and "10.0.30319" give True;
        ' "7.10.3077" gives False. A product version that was never read counts as 0 and gives
        ' False.
        If Val(m_ProductVersion) >= 8 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive match on class name; the first matching class in any file is marked and the
    ''' search stops, and an unmatched name changes nothing.
    ''' </summary>
    Sub MarkFormAsNeedingDefaultInstance(ByVal formName As String)
        Dim vbFile As VBFile
        Dim classLine As ClassLine
        For Each vbFile In Me.VbFiles.Values
            For Each classLine In vbFile.ClassLines().Contents
                If classLine.Name.Value.ToUpper = formName.ToUpper Then
                    classLine.NeedsDefaultInstance = True
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Picks VB files whose path contains a Web References folder, compared in upper case so any
    ''' letter case matches.
    ''' </summary>
    Function WebReferenceVBFiles() As ArrayList
        Dim result As New ArrayList
        Dim vbFile As VBFile
        For Each vbFile In Me.VbFiles.Values
            If vbFile.FileName().ToUpper Like "*\WEB REFERENCES\*" Then
                result.Add(vbFile)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' The counters are ByRef and only added to, so the caller must zero them first; a line is
    ''' counted as blank before comment, and anything else counts as code.
    ''' </summary>
    Sub CountLinesOfCode(ByRef comments As Integer, ByRef whiteSpace As Integer, ByRef code As Integer)
        Try
            Dim vbFile As VBFile
            For Each vbFile In Me.VbFiles.Values
                Dim line As LogicalLine
                For Each line In vbFile.AllLogicalLines.Contents
                    If line.IsBlankLine() Then
                        whiteSpace = whiteSpace + 1
                    ElseIf line.IsCommentLine Then
                        comments = comments + 1
                    Else
                        code = code + 1
                    End If
                Next
            Next
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
End Class
