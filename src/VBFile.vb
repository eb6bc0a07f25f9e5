' Tracks one Visual Basic source file from parsing through conversion to C# or J# text, and
' records its statistics and line mappings in the database. The constructor registers the file and
' gets an Id. Parse fills PhysicalLines after two splitters have run over the file.
' ConvertToTargetLanguage then builds a fresh TargetLines list from the project settings, the
' file's imports and each logical line, and WriteTargetLinesTo formats that list and writes it
' out. The collection properties are created on first read, and _TargetLinesByLineNbr caches a
' target-line index that TargetLine builds and WriteTargetLinesTo clears.
Imports System.IO

Public Class VBFile
    Inherits VBFileObject

    Private m_PhysicalLines As PhysicalLineCollection
    Private m_LogicalLines As LogicalLineCollection
    Private m_ProjectFile As VBProjectFile
    Private m_Identifiers As IdentifierIndexedCollection
    Private m_ImportDefinitions As ImportDefinitionCollection
    ''' <summary>
    ''' Cached list of import names; the getter builds it once, and it keeps that content until
    ''' Nothing or a new list is assigned through the setter.
    ''' </summary>
    Private m_AllImportDefinitions As ArrayList
    Private m_TargetLines As TargetLineCollection
    ''' <summary>
    ''' This and the next two flags are only stored here; ConvertToTargetLanguage reads them to
    ''' decide whether to emit the matching using/import lines.
    ''' </summary>
    Private m_NeedsInteropServices As Boolean = False
    Private m_NeedsCompilerServices As Boolean = False
    Private m_NeedsThreading As Boolean = False
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_DeletedImportNames As ArrayList
    ''' <summary>
    ''' Holds the line being built inside Parse's loop.
    ''' </summary>
    Private CurrentPhysicalLine As PhysicalLine
    Private m_OriginalLineNbr As Hashtable
    Private m_OptionStrictLine As OptionStrictLine
    Private m_OptionExplicitLine As OptionExplicitLine
    Private m_ResolutionErrors As ArrayList
    Private m_Id As Integer
    Private m_IsLinkedFile As Boolean
    ''' <summary>
    ''' Shared by every VBFile instance, so setting it during one file's conversion affects any
    ''' other code reading it afterwards.
    ''' </summary>
    Public Shared indentLevel As Integer = 0

    ''' <summary>
    ''' This constructor skips SyncDatabase, so Id stays 0 until it is assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal fileName As String)
        MyBase.New(fileName)
        ' Registers the file so Id is known before any database update uses it.
        SyncDatabase()
    End Sub

    ''' <summary>
    ''' Wraps the current Id, so the row only refers to a real file after SyncDatabase or the Id
    ''' setter has run.
    ''' </summary>
    Public Function Row() As FileTable
        Dim f As New FileTable(Id)
        Return f
    End Function

    Public Property Id() As Integer
        Get
            Id = m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property IsLinkedFile() As Boolean
        Get
            IsLinkedFile = m_IsLinkedFile
        End Get
        Set(ByVal Value As Boolean)
            m_IsLinkedFile = Value
        End Set
    End Property

    Public Property ResolutionErrors() As ArrayList
        Get
            ' Created on first read so AddResolutionError can add without a null check; the other
            ' lazily created collections below follow the same pattern.
            If IsNothing(m_ResolutionErrors) Then m_ResolutionErrors = New ArrayList
            Return m_ResolutionErrors
        End Get
        Set(ByVal Value As ArrayList)
            m_ResolutionErrors = Value
        End Set
    End Property

    Public Property OptionStrictLine() As OptionStrictLine
        Get
            Return m_OptionStrictLine
        End Get
        Set(ByVal Value As OptionStrictLine)
            m_OptionStrictLine = Value
        End Set
    End Property

    Public Property OptionExplicitLine() As OptionExplicitLine
        Get
            Return m_OptionExplicitLine
        End Get
        Set(ByVal Value As OptionExplicitLine)
            m_OptionExplicitLine = Value
        End Set
    End Property

    Public Property OriginalLineNbr() As Hashtable
        Get
            If IsNothing(m_OriginalLineNbr) Then m_OriginalLineNbr = New Hashtable
            Return m_OriginalLineNbr
        End Get
        Set(ByVal Value As Hashtable)
            m_OriginalLineNbr = Value
        End Set
    End Property

    Public Property DeletedImportNames() As ArrayList
        Get
            If IsNothing(m_DeletedImportNames) Then m_DeletedImportNames = New ArrayList
            Return m_DeletedImportNames
        End Get
        Set(ByVal Value As ArrayList)
            m_DeletedImportNames = Value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then m_CompilerErrors = New CompilerErrorCollection
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    Public Property NeedsInteropServices() As Boolean
        Get
            Return m_NeedsInteropServices
        End Get
        Set(ByVal Value As Boolean)
            m_NeedsInteropServices = Value
        End Set
    End Property

    Public Property NeedsThreading() As Boolean
        Get
            Return m_NeedsThreading
        End Get
        Set(ByVal Value As Boolean)
            m_NeedsThreading = Value
        End Set
    End Property


    Public Property NeedsCompilerServices() As Boolean
        Get
            Return m_NeedsCompilerServices
        End Get
        Set(ByVal Value As Boolean)
            m_NeedsCompilerServices = Value
        End Set
    End Property

    Public Property TargetLines() As TargetLineCollection
        Get
            If IsNothing(m_TargetLines) Then
                m_TargetLines = New TargetLineCollection
            End If
            Return m_TargetLines
        End Get
        Set(ByVal Value As TargetLineCollection)
            m_TargetLines = Value
        End Set
    End Property


    Public Property AllImportDefinitions() As ArrayList
        Get
            ' Built from the file's own import type names first, then the project-level import
            ' keys; duplicates are not removed, so a namespace imported both ways appears twice.
            If m_AllImportDefinitions Is Nothing Then
                m_AllImportDefinitions = New ArrayList
                Dim importDefinition As ImportDefinition
                Dim key As String
                For Each importDefinition In ImportDefinitions.Contents
                    ' Each file import's TypeName must be an IdentifierToken, or the cast throws.
                    m_AllImportDefinitions.Add(CType(importDefinition.TypeName, IdentifierToken).Value)
                Next
                For Each key In Project.ImportDefinitions.Keys
                    m_AllImportDefinitions.Add(key)
                Next
            End If
            Return m_AllImportDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_AllImportDefinitions = Value
        End Set
    End Property

    Public Property Project() As VBProjectFile
        Get
            ' Supplies an empty VBProjectFile when none was assigned, so callers never get Nothing
            ' here.
            If IsNothing(m_ProjectFile) Then
                m_ProjectFile = New VBProjectFile
            End If
            Return m_ProjectFile
        End Get
        Set(ByVal Value As VBProjectFile)
            m_ProjectFile = Value
        End Set
    End Property

    Public Property PhysicalLines() As PhysicalLineCollection
        Get
            If IsNothing(m_PhysicalLines) Then
                m_PhysicalLines = New PhysicalLineCollection
            End If
            Return m_PhysicalLines
        End Get
        Set(ByVal Value As PhysicalLineCollection)
            m_PhysicalLines = Value
        End Set
    End Property

    Public Property LogicalLines() As LogicalLineCollection
        Get
            If IsNothing(m_LogicalLines) Then
                m_LogicalLines = New LogicalLineCollection
            End If
            Return m_LogicalLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            m_LogicalLines = Value
        End Set
    End Property

    Public Property Identifiers() As IdentifierIndexedCollection
        Get
            If IsNothing(m_Identifiers) Then
                m_Identifiers = New IdentifierIndexedCollection
            End If
            Return m_Identifiers
        End Get
        Set(ByVal Value As IdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property


    Public Property ImportDefinitions() As ImportDefinitionCollection
        Get
            If IsNothing(m_ImportDefinitions) Then
                m_ImportDefinitions = New ImportDefinitionCollection
            End If
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property

    Private Sub SyncDatabase()
        ' J# files are not registered, so their Id stays at its default of 0.
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ' Ensure the file is known to the DB.
        Id = InsertOrFindFile(Directory, FileNameWithoutDirectory)
        ' An Id of 0 after InsertOrFindFile is treated as a failed registration and stops in the
        ' debugger.
        If Id = 0 Then Debugger.Break()
    End Sub

    ''' <summary>
    ''' Exceptions are passed to HandleException instead of being rethrown, so a failure part way
    ''' leaves PhysicalLines holding only the lines parsed before it.
    ''' </summary>
    Public Sub Parse()
        Dim i As Integer
        Dim sourceLine As String
        Dim cls As CompoundLineSplitter
        Dim ifCls As IfThenElseSplitter
        Try
            ' Split logical lines: Split compound lines
            ' (<stmt>: <stmt>) and statements used as expressions
            ' (if <stmt>: <stmt> => if (<stmt>) then <stmt>). 
            i = 0
            ' A file with no loaded lines is left with no physical lines at all.
            If IsNothing(Lines) Then Exit Sub
            cls = New CompoundLineSplitter(Me)
            ' The compound-line splitter runs before the If/Then/Else splitter, and both run
            ' before the loop below reads Lines.
            cls.SplitLines()
            ifCls = New IfThenElseSplitter(Me)
            ifCls.SplitLines()
            For Each sourceLine In Lines
                ' Incremented before use, so the first physical line is numbered 1.
                i = i + 1
                CurrentPhysicalLine = New PhysicalLine(sourceLine, i, Me)
                CurrentPhysicalLine.Parse(True)
                ' PhysicalLines is never cleared here, so calling Parse twice appends a second
                ' copy of every line.
                PhysicalLines.Add(CurrentPhysicalLine)
            Next
        Catch e As Exception
            HandleException(Project, e)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the linked list from First through NextTargetLine, which depends on the links set by
    ''' SetPrevNext at the end of ConvertToTargetLanguage; afterwards it clears the line-number
    ''' cache so TargetLine rebuilds it.
    ''' </summary>
    Public Sub WriteTargetLinesTo( _
                    ByVal sw As StreamWriter)
        ' Format the lines so all closing curly brackets
        ' are lined up.
        TargetLines.FormatLines()
        Dim cl As TargetLine
        cl = TargetLines.First
        While Not IsNothing(cl)
            sw.WriteLine(cl.Text)
            cl = cl.NextTargetLine
        End While
        ' Do this to get a new array list the next
        ' time target lines is called.
        _TargetLinesByLineNbr = Nothing
    End Sub

    ''' <summary>
    ''' Searches each physical line's own LogicalLines in file order and returns a new collection on
    ''' every call; the result is empty until Parse has filled PhysicalLines.
    ''' </summary>
    Public Function ClassLines() As LogicalLineCollection
        Dim result As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsClassLine Then
                    result.Add(lLine)
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same walk as ClassLines, keeping lines where IsSubLine is set.
    ''' </summary>
    Public Function SubLines() As LogicalLineCollection
        Dim result As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsSubLine Then
                    result.Add(lLine)
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same walk as ClassLines, keeping interface declaration lines.
    ''' </summary>
    Public Function InterfaceLines() As LogicalLineCollection
        Dim result As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsInterfaceLine Then
                    result.Add(lLine)
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same walk as ClassLines, keeping function lines.
    ''' </summary>
    Public Function FunctionLines() As LogicalLineCollection
        Dim result As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsFunctionLine Then
                    result.Add(lLine)
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same walk as ClassLines, keeping property Get lines.
    ''' </summary>
    Public Function PropertyGetLines() As LogicalLineCollection
        Dim propertyLines As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsPropertyGetLine Then
                    propertyLines.Add(lLine)
                End If
            Next
        Next
        Return propertyLines
    End Function

    Public Function ConditionalConstantLines() As LogicalLineCollection
        ' Return all #Const lines.
        Dim result As New LogicalLineCollection
        Dim pLine As PhysicalLine
        Dim lLine As LogicalLine
        For Each pLine In PhysicalLines.Contents
            For Each lLine In pLine.LogicalLines.Contents
                If lLine.IsConditionalConstantLine Then
                    result.Add(lLine)
                End If
            Next
        Next
        Return result
    End Function

    Public ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            ' Rebuilt on each read by adding every top-level logical line's own AllLogicalLines,
            ' so callers that loop over it read it once.
            Dim result As New LogicalLineCollection
            Dim logicalLine As LogicalLine
            For Each logicalLine In LogicalLines.Contents
                result.Add(logicalLine.AllLogicalLines)
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' As the default property, file(GetType(T)) gathers matching tokens from every logical line in
    ''' LogicalLines, in line order.
    ''' </summary>
    Default Public ReadOnly Property AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim result As New TokenCollection
            Dim logicalLine As LogicalLine
            Dim identifierToken As Object
            For Each logicalLine In LogicalLines.Contents
                For Each identifierToken In logicalLine.AllTokensOfType(type).Contents
                    result.Add(identifierToken)
                Next
            Next
            Return result
        End Get
    End Property

    Public Function TargetFileName() As String
        ' Return the file name for the target language equivalent
        ' of this file. 
        Dim projectDirItems() As String = Split(Project.Directory, "\")
        Dim parts() As String = Split(FileName, "\")
        Dim relativeFileName As String = ""
        ' Assumes Project.Directory is a leading part of FileName, given without a trailing
        ' backslash, so its item count equals the number of leading folders to skip.
        Dim startItem As Integer = UBound(projectDirItems) + 1
        For i As Integer = startItem To UBound(parts)
            relativeFileName = relativeFileName & parts(i) & "\"
        Next
        TargetFileName = _
            Left(relativeFileName, relativeFileName.Length - 4) & "." & _
                TargetLanguageFileExtension
    End Function

    Public Function CompleteTargetFileName() As String
        ' A linked file keeps its own folder, with TargetLanguageDirectory inserted before the
        ' file name; a ".VB" ending, in any case, is swapped for the target extension.
        If IsLinkedFile Then
            Dim i As Integer = InStrLast(FileName, "\")
            CompleteTargetFileName = Left(FileName, i) & _
                TargetLanguageDirectory & "\" & _
                Mid$(FileName, i + 1)
            If Right(CompleteTargetFileName, 3).ToUpper = ".VB" Then
                CompleteTargetFileName = _
                    Left(CompleteTargetFileName, _
                        CompleteTargetFileName.Length - 3) & "." & _
                        TargetLanguageFileExtension
            End If
        Else
            ' Project files are placed under the project's target directory, using the relative
            ' path built by TargetFileName.
            CompleteTargetFileName = Project.TargetDirectory & _
                TargetFileName()
        End If
        ' For VS2005 projects, a "\My Project\" folder in the output path is renamed
        ' "\Properties\".
        If Project.IsVS2005 Then
            CompleteTargetFileName = _
                Replace(CompleteTargetFileName, "\My Project\", _
                "\Properties\")
        End If
    End Function

    ''' <summary>
    ''' Output order: #define lines, #Const lines, an optional J# package line, project imports,
    ''' file imports, special imports, a root-namespace import, a blank separator, then each
    ''' converted line, with a namespace block opened before the first real statement.
    ''' </summary>
    Public Sub ConvertToTargetLanguage()
        ' Write out target lines for each logical line.
        Try
            Dim lLine As LogicalLine
            Dim logicalLinesArray As ArrayList
            Dim targetLine As String
            Dim importsWritten As New Hashtable

            Dim importDef As ImportDefinition
            Dim importDefName As String
            ' A new collection each run keeps repeated conversions from appending to old output.
            TargetLines = New TargetLineCollection
            If Not IsNothing(Project.DebugDefineConstants()) Then
                For Each importDefName In Project.DebugDefineConstants().Keys
                    ' Any value other than "FALSE" (compared case-insensitively), such as "True"
                    ' or "1", produces a #define.
                    If CType(Project.DebugDefineConstants()(importDefName), _
                        String).ToUpper <> "FALSE" Then
                        TargetLines.Add("#define " & importDefName, Nothing)
                    End If
                Next
            End If
            For Each lLine In ConditionalConstantLines.Contents
                TargetLines.Add(lLine.ToTargetLanguage(""), lLine)
            Next
            Dim importName As String
            Dim insertedNamespace As Boolean = False
            ' A package line is written only for J#, only with a root namespace, and never for the
            ' file whose name is exactly "..\ASSEMBLYINFO.VB" in upper case.
            Dim packageAllowed As Boolean = _
                TargetLanguage = TargetLanguageType.JSharp AndAlso _
                Project.RootNamespace <> "" AndAlso _
                FileName.ToUpper() <> "..\ASSEMBLYINFO.VB"
            If packageAllowed Then
                TargetLines.Add("package " & Project.RootNamespace & ";", Nothing)
                insertedNamespace = True
            End If
            For Each importName In Project.ImportDefinitions.Keys
                If TargetLanguage = TargetLanguageType.CSharp Then
                    TargetLines.Add("using " & importName & ";", Nothing)
                Else
                    TargetLines.Add("import " & importName & ".*;", Nothing)
                End If
                ' Project imports are keyed by bare namespace name, while file imports below are
                ' keyed by their whole converted line, which is why later checks look for both
                ' forms.
                importsWritten.Add(importName, importName)
            Next
            For Each importDef In ImportDefinitions.Contents
                targetLine = importDef.ToTargetLanguage("")
                ' A file import is skipped when the same converted text was already written or
                ' when its type name is also a project-level import.
                If Not importsWritten.ContainsKey(targetLine) AndAlso _
                    Not Project.ImportDefinitions.ContainsKey( _
                            importDef.TypeNameString) Then
                    TargetLines.Add(targetLine, importDef.Line)
                    importsWritten.Add(targetLine, "")
                End If
            Next
            ' If special using/imports are needed, write them out.
            If NeedsInteropServices AndAlso _
                Not importsWritten.ContainsKey( _
                    "System.Runtime.InteropServices") AndAlso _
                Not importsWritten.ContainsKey( _
                    "import System.Runtime.InteropServices.*;") Then
                If TargetLanguage = TargetLanguageType.CSharp Then
                    TargetLines.Add("using System.Runtime.InteropServices;", Nothing)
                Else
                    TargetLines.Add("import System.Runtime.InteropServices.*;", Nothing)
                End If
                ' Recording the bare name counts toward importsWritten.Count, which decides
                ' whether the blank separator line is written.
                importsWritten.Add( _
                    "System.Runtime.InteropServices", _
                    "System.Runtime.InteropServices")
            End If
            ' Checks the bare name and both the C# and J# line forms, because importsWritten keys
            ' come in all three shapes.
            If NeedsCompilerServices AndAlso _
                Not importsWritten.ContainsKey( _
                    "Microsoft.VisualBasic.CompilerServices") AndAlso _
                Not importsWritten.ContainsKey( _
                    "using Microsoft.VisualBasic.CompilerServices;") AndAlso _
                Not importsWritten.ContainsKey( _
                    "import Microsoft.VisualBasic.CompilerServices.*;") Then
                If TargetLanguage = TargetLanguageType.CSharp Then
                    TargetLines.Add("using Microsoft.VisualBasic.CompilerServices;", Nothing)
                Else
                    TargetLines.Add("import Microsoft.VisualBasic.CompilerServices.*;", Nothing)
                End If
                importsWritten.Add( _
                    "Microsoft.VisualBasic.CompilerServices", _
                    "Microsoft.VisualBasic.CompilerServices")
            End If
            If NeedsThreading AndAlso Not importsWritten.ContainsKey("System.Threading") AndAlso _
                Not importsWritten.ContainsKey("using System.Threading;") AndAlso _
                Not importsWritten.ContainsKey("import System.Threading.*;") Then
                If TargetLanguage = TargetLanguageType.CSharp Then
                    TargetLines.Add("using System.Threading;", Nothing)
                Else
                    TargetLines.Add("import System.Threading.*;", Nothing)
                End If
                importsWritten.Add( _
                    "System.Threading", _
                    "System.Threading")
            End If
            ' Add an import for the root namespace so its
            ' class names need not be fully qualified.
            If Not IsNothing(Project.RootNamespace) AndAlso _
                    Not NeedsNamespaceStatement AndAlso _
                    Not importsWritten.ContainsKey(Project.RootNamespace) AndAlso _
                    Project.RootNamespace <> "" Then
                If TargetLanguage = TargetLanguageType.CSharp Then
                    TargetLines.Add("using " & Project.RootNamespace & ";", Nothing)
                Else
                    TargetLines.Add("import " & Project.RootNamespace & ".*;", Nothing)
                End If
            End If
            ' The #define, #Const and package lines do not add to importsWritten, so on their own
            ' they get no blank line after them.
            If importsWritten.Count > 0 Then
                TargetLines.Add("", Nothing)
            End If

            logicalLinesArray = AllLogicalLines.Contents
            Dim linesToConvert As Double = 0
            Dim totalLines As Double = logicalLinesArray.Count
            For Each lLine In logicalLinesArray
                linesToConvert += 1
                Project.StatusMessage( _
                    "Converting File: " & FileNameWithoutDirectory() & _
                    " (" & FormatPercent(linesToConvert / totalLines, 0) & ")")
                If lLine.ShouldConvertToTargetLanguage Then
                    ' The namespace opens only once, before the first line that is not blank, an
                    ' attribute, a comment or an Imports line, so those leading lines stay outside
                    ' it.
                    If Not insertedNamespace AndAlso _
                        Not lLine.IsBlankLine AndAlso _
                        Not lLine.IsAttributeLine AndAlso _
                        Not lLine.IsCommentLine AndAlso _
                        Not lLine.IsImportsLine AndAlso _
                        Me.NeedsNamespaceStatement AndAlso _
                        Project.RootNamespace <> "" AndAlso _
                        FileName.ToUpper() <> "..\ASSEMBLYINFO.VB" Then
                        TargetLines.Add("namespace " & Project.RootNamespace, Nothing)
                        TargetLines.Add("{", Nothing)
                        ' Sets the shared indent to one level for the code inside the namespace.
                        indentLevel = 1
                        insertedNamespace = True
                    End If
                    targetLine = lLine.ToTargetLanguageComplete
                    TargetLines.Add(targetLine, lLine)
                    ' After the startup class's own converted line, an entry point is added that
                    ' creates that class and runs it; the cast requires the startup line to be a
                    ' NamedAggregrateLogicalLine.
                    If lLine.IsStartupObject Then
                        If TargetLanguage = TargetLanguageType.CSharp Then
                            TargetLines.Add("[STAThread]", lLine)
                            TargetLines.Add("static void Main()", lLine)
                        Else
                            TargetLines.Add("/** @attribute System.STAThread() */", lLine)
                            TargetLines.Add("public static void main(String[] args)", lLine)
                        End If
                        TargetLines.Add("{", lLine)
                        TargetLines.Add( _
                            "Application.Run(new " & CType( _
                            CType(lLine, NamedAggregrateLogicalLine).Name, _
                            IdentifierToken).Value & "());", lLine)
                        TargetLines.Add("}", lLine)
                    End If
                End If
            Next
            ' For J#, insertedNamespace can only be set by the package line, which has no brace to
            ' close.
            If insertedNamespace AndAlso TargetLanguage = TargetLanguageType.CSharp Then
                TargetLines.Add("}", Nothing)
            End If
            ' Links each target line to its neighbours, which WriteTargetLinesTo needs to walk the
            ' list.
            TargetLines.SetPrevNext()
        Catch e As Exception
            HandleException(Project, e)
        End Try
    End Sub

    ''' <summary>
    ''' True exactly when the project has a non-empty root namespace.
    ''' </summary>
    Private Function NeedsNamespaceStatement() As Boolean
        If Project.RootNamespace <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses AllLogicalLines, so reference tokens from nested lines are included.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As TokenCollection
        Dim tokens As New TokenCollection
        Dim lLine As LogicalLine
        Dim identifierReferenceToken As IdentifierReferenceToken
        For Each lLine In AllLogicalLines.Contents
            For Each identifierReferenceToken In lLine.IdentifierReferenceTokens.Contents
                tokens.Add(identifierReferenceToken)
            Next
        Next
        Return tokens
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        Dim lLine As LogicalLine
        MyBase.InsertVBCodeProblems()
        ' A file-level problem is raised only when the project requires the option and the file's
        ' own Option line turns it off; a file without such a line raises nothing.
        If Project.OptionExplicit AndAlso _
            Not IsNothing(OptionExplicitLine) AndAlso _
            OptionExplicitLine.IsOff() Then
            InsertFileProblem(Me, ProblemTypes.File_Option_Explicit_Off, "")
        End If
        If Project.OptionStrict AndAlso _
            Not IsNothing(OptionStrictLine) AndAlso _
            OptionStrictLine.IsOff() Then
            InsertFileProblem(Me, ProblemTypes.File_Option_Strict_Off, "")
        End If
        ' A file counts as empty with no lines or with a single zero-length line.
        If Lines.Count = 0 OrElse _
                (Lines.Count = 1 AndAlso CType(Lines(0), String).Length = 0) Then
            InsertFileProblem(Me, ProblemTypes.Empty_File, SubstituteLongDescription(ProblemTypes.Empty_File, FileNameWithoutDirectory))

        End If
        ' Each logical line, nested ones included, then adds its own problems.
        For Each lLine In AllLogicalLines.Contents
            lLine.InsertVBCodeProblems()
        Next
    End Sub

    Public Function NbrTargetLines() As Integer
        Return TargetLines.ContentsCount
    End Function

    Public Function NbrTargetLinesInError() As Integer
        Try
            Dim err As CompilerError
            Dim nbrInError As Integer = 0
            Dim prevErrorNbr As Integer = -1
            For Each err In CompilerErrors.Contents
                If Not err.CompilerError.Line = prevErrorNbr Then
                    nbrInError += 1
                    prevErrorNbr = err.CompilerError.Line
                End If
            Next
            NbrTargetLinesInError = nbrInError
        Catch e As Exception
            HandleException(Project, e)
            NbrTargetLinesInError = 0
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless the CommentOutDeadCode setting is on.
    ''' </summary>
    Public Sub MarkDeadCode()
        Dim lLine As LogicalLine
        Dim subLine As LogicalLine
        ' setting for if we should comment out the lines or not.
        If Not ApplicationSettings.CommentOutDeadCode Then Exit Sub
        For Each lLine In AllLogicalLines.Contents
            If lLine.IsExitRoutineLine OrElse lLine.IsReturnLine Then
                ' Lines already marked dead do not start a new marking pass, so dead code is not
                ' marked again from inside itself.
                If Not lLine.IsDead Then lLine.MarkNextLinesAsDead()
            End If
            If lLine.IsCustomRaiseEventLine Then
                ' A custom RaiseEvent line is dead together with every line nested under it.
                lLine.IsDead = True
                For Each subLine In lLine.AllLogicalLines.Contents
                    subLine.IsDead = True
                Next
            End If
        Next
    End Sub

    Public Sub AddResolutionError(ByVal r As ResolutionError)
        ' Duplicates are detected with Equals through a linear scan, so each add costs one pass
        ' over the existing errors.
        If Not ContainsResolutionError(r) Then ResolutionErrors.Add(r)
    End Sub

    Public Function ContainsResolutionError(ByVal newR As ResolutionError) As Boolean
        Dim r As ResolutionError
        For Each r In ResolutionErrors
            If r.Equals(newR) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub UpdateLinesOfCode()
        ' Update the database wiht the current number of lines of code.
        Try
            ' Each count is computed as it is passed; the note, problem and compiler-error counts
            ' come from database queries keyed by Project.Id and this file's Id.
            ModDatabase.UpdateFile( _
                Id, PhysicalLines.ContentsCount, NbrTargetLines, _
                NbrTargetLinesInError, PctAccurate, NbrNotes, _
                NbrProblems, NbrCompilerErrors)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Public Function PctAccurate() As Double
        Try
            Dim pct As Double
            Dim nbrLines As Integer
            Dim nbrInError As Integer
            nbrLines = NbrTargetLines()
            nbrInError = NbrTargetLinesInError()
            ' A file with no target lines reports 0 rather than dividing by zero.
            If nbrLines = 0 Then
                Return 0
            Else
                ' For example, 200 target lines with 10 in error give (200 - 10) / 200 = 0.95.
                pct = (nbrLines - nbrInError) / nbrLines
                Return pct
            End If
        Catch e As Exception
            HandleException(e)
            Return 0
        End Try
    End Function

    Public Function NbrCompilerErrors() As Integer
        NbrCompilerErrors = _
            GetNbrCompilerErrorsForFile(Project.Id, Id)
    End Function

    Public Function NbrNotes() As Integer
        NbrNotes = _
            GetNbrNotesForFile(Project.Id, Id)
    End Function

    Public Function NbrProblems() As Integer
        NbrProblems = _
            GetNbrProblemsForFile(Project.Id, Id)
    End Function

    Public Sub UpdateLineCrossRef()
        Try
            ' Update the database with an entry containing
            ' the line in 'this' file for each logical line in
            ' 'this' file and the line in the target file for
            ' each of the logical lines in 'this' file.
            Dim physicalLine As PhysicalLine
            Dim logicalLine As LogicalLine
            Dim lineNbr As Integer
            Dim data As String = ""
            Dim nbrLinesStored As Integer = 0
            ' Builds pairs of "physical line number, target line number", where the target number
            ' comes from the first logical line, or is 0 when the physical line has none; for
            ' example, three lines with an empty middle one give "1,4,2,0,3,6".
            For Each physicalLine In PhysicalLines.Contents
                If physicalLine.LogicalLines.ContentsCount = 0 Then
                    lineNbr = 0
                Else
                    logicalLine = physicalLine.LogicalLines.Contents(0)
                    lineNbr = logicalLine.TargetLineNbr
                End If
                nbrLinesStored += 1
                data = data & nbrLinesStored & "," & lineNbr & ","
            Next
            ' Only runs when at least one pair was built; the trailing comma is dropped, and the
            ' old row is deleted before the new one is inserted, leaving one row per file name.
            If data.Length > 1 Then
                data = Left(data, data.Length - 1)
                ' Single quotes are doubled so the file name stays inside the SQL string literal.
                Dim quotedFileName As String = Replace(FileName, "'", "''")
                ModDatabase.ExecSql("delete from linecrossref where vbfilename='" & quotedFileName & "'")
                ModDatabase.ExecSql("insert into linecrossref(vbfilename, linecrossref) " & _
                    "values ('" & quotedFileName & "','" & data & "')")
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Public Function LineCrossRef() As String()
        Try
            Dim rdr As OleDb.OleDbDataReader
            Dim crossRefData As String
            rdr = ModDatabase.ExecSelect("select linecrossref from linecrossref where vbfilename='" & Replace(FileName, "'", "''") & "'")
            Try
                ' When no row exists, Read returns False and GetString throws, so the outer
                ' handler returns Nothing; Finally closes the reader in every case.
                rdr.Read()
                crossRefData = rdr.GetString(0)
            Finally
                rdr.Close()
            End Try
            ' The array alternates values, so index 2k holds physical line k+1 and index 2k+1
            ' holds its target line number.
            LineCrossRef = Split(crossRefData, ",")
        Catch e As Exception
            HandleException(e)
            LineCrossRef = Nothing
        End Try
    End Function

    Public Function ShouldGenerateProblemsForFile() As Boolean
        ' See if we should generate problems for this file.
        Dim fileName As String = Me.FileNameWithoutDirectory().ToUpper
        ' Auto-generated files
        If fileName = "RESOURCES.DESIGNER.VB" OrElse _
            fileName = "SETTINGS.DESIGNER.VB" Then
            ShouldGenerateProblemsForFile = False
        Else
            ShouldGenerateProblemsForFile = True
        End If
    End Function

    Public Function TargetLine(ByVal lineNbr As Integer) As TargetLine
        ' Return the TargetLine containing the specified line number.
        Try
            ' Line numbers start at 1, and 0 means no target line.
            If lineNbr = 0 Then Return Nothing
            If IsNothing(_TargetLinesByLineNbr) Then
                _TargetLinesByLineNbr = New ArrayList
                Dim tLine As TargetLine
                Dim subItem As String
                For Each tLine In TargetLines.Contents()
                    For Each subItem In Split(tLine.Text, vbCrLf)
                        _TargetLinesByLineNbr.Add(tLine)
                    Next
                Next
            End If
            ' Numbers past the end map to the last target line; with an empty list, or a negative
            ' number, the index fails and the handler returns Nothing.
            If lineNbr > _TargetLinesByLineNbr.Count Then
                Return _TargetLinesByLineNbr(_TargetLinesByLineNbr.Count - 1)
            Else
                Return _TargetLinesByLineNbr(lineNbr - 1)
            End If
        Catch e As Exception
            HandleException(e)
            Return Nothing
        End Try
    End Function

#Region " member variables "

    ''' <summary>
    ''' Cache of target lines by output line number; built by TargetLine and cleared by
    ''' WriteTargetLinesTo.
    ''' </summary>
    Private _TargetLinesByLineNbr As ArrayList
#End Region

End Class
