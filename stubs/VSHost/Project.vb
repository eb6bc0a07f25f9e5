' Stand-in for Visual Studio's automation model: a project of the solution (EnvDTE.Project), its
' code model (EnvDTE.CodeModel), its items (EnvDTE.ProjectItems, EnvDTE.ProjectItem) and an
' item's language-project object (VSLangProj.VSProjectItem), read from the real project file.
' Only the members the add-in calls work; the others throw NotImplementedException.

Imports System.IO
Imports System.Xml

''' <summary>
''' A project file of the solution, by its full path.
''' </summary>
Public Class Project
    Implements EnvDTE.Project

    Private m_Solution As Solution
    Private m_Name As String
    Private m_FullName As String
    Private m_TypeGuid As String
    Private m_ProjectGuid As String

    Public Sub New(ByVal owner As Solution, ByVal name As String, ByVal fullName As String, ByVal typeGuid As String, ByVal projectGuid As String)
        m_Solution = owner
        m_Name = name
        m_FullName = fullName
        m_TypeGuid = typeGuid
        m_ProjectGuid = projectGuid
    End Sub

    Public Property Name() As String Implements EnvDTE.Project.Name
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            ' In Visual Studio, setting Name renames the project, but this stub throws instead, so
            ' a project keeps the name the solution gave it.
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property FullName() As String Implements EnvDTE.Project.FullName
        Get
            Return m_FullName
        End Get
    End Property

    ''' <summary>
    ''' The project's path as the .sln lists it, which is how Visual Studio names a project to
    ''' SolutionBuild.BuildProject.
    ''' </summary>
    Public ReadOnly Property UniqueName() As String Implements EnvDTE.Project.UniqueName
        Get
            Return m_Solution.RelativePath(m_FullName)
        End Get
    End Property

    ''' <summary>
    ''' A .vbproj has the Visual Basic code model; here other projects have none.
    ''' </summary>
    Public ReadOnly Property CodeModel() As EnvDTE.CodeModel Implements EnvDTE.Project.CodeModel
        Get
            If Path.GetExtension(m_FullName).ToLower() = ".vbproj" Then Return New VSHost.CodeModel(EnvDTE.CodeModelLanguageConstants.vsCMLanguageVB)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Read from the project file each time, so items written to it later are seen.
    ''' </summary>
    Public ReadOnly Property ProjectItems() As EnvDTE.ProjectItems Implements EnvDTE.Project.ProjectItems
        Get
            Return New VSHost.ProjectItems(m_FullName)
        End Get
    End Property

    ''' <summary>
    ''' The project-type GUID the .sln lists before the project's name.
    ''' </summary>
    Friend ReadOnly Property TypeGuid() As String
        Get
            Return m_TypeGuid
        End Get
    End Property

    Friend ReadOnly Property ProjectGuid() As String
        Get
            Return m_ProjectGuid
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property FileName() As String Implements EnvDTE.Project.FileName
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property IsDirty() As Boolean Implements EnvDTE.Project.IsDirty
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Collection() As EnvDTE.Projects Implements EnvDTE.Project.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Project.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Kind() As String Implements EnvDTE.Project.Kind
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Properties() As EnvDTE.Properties Implements EnvDTE.Project.Properties
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property [Object]() As Object Implements EnvDTE.Project.Object
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Extender(ByVal ExtenderName As String) As Object Implements EnvDTE.Project.Extender
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderNames() As Object Implements EnvDTE.Project.ExtenderNames
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderCATID() As String Implements EnvDTE.Project.ExtenderCATID
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Saved() As Boolean Implements EnvDTE.Project.Saved
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ConfigurationManager() As EnvDTE.ConfigurationManager Implements EnvDTE.Project.ConfigurationManager
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Globals() As EnvDTE.Globals Implements EnvDTE.Project.Globals
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ParentProjectItem() As EnvDTE.ProjectItem Implements EnvDTE.Project.ParentProjectItem
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub SaveAs(ByVal NewFileName As String) Implements EnvDTE.Project.SaveAs
        Throw New NotImplementedException()
    End Sub

    Public Sub Save(Optional ByVal FileName As String = "") Implements EnvDTE.Project.Save
        Throw New NotImplementedException()
    End Sub

    Public Sub Delete() Implements EnvDTE.Project.Delete
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' A project's code model; only its language is asked for.
''' </summary>
Public Class CodeModel
    Implements EnvDTE.CodeModel

    Private m_Language As String

    Public Sub New(ByVal language As String)
        m_Language = language
    End Sub

    Public ReadOnly Property Language() As String Implements EnvDTE.CodeModel.Language
        Get
            Return m_Language
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.CodeModel.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.Project Implements EnvDTE.CodeModel.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property CodeElements() As EnvDTE.CodeElements Implements EnvDTE.CodeModel.CodeElements
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsCaseSensitive() As Boolean Implements EnvDTE.CodeModel.IsCaseSensitive
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function CodeTypeFromFullName(ByVal Name As String) As EnvDTE.CodeType Implements EnvDTE.CodeModel.CodeTypeFromFullName
        Throw New NotImplementedException()
    End Function

    Public Function AddNamespace(ByVal Name As String, ByVal Location As Object, Optional ByVal Position As Object = Nothing) As EnvDTE.CodeNamespace Implements EnvDTE.CodeModel.AddNamespace
        Throw New NotImplementedException()
    End Function

    Public Function AddClass(ByVal Name As String, ByVal Location As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Bases As Object = Nothing, Optional ByVal ImplementedInterfaces As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeClass Implements EnvDTE.CodeModel.AddClass
        Throw New NotImplementedException()
    End Function

    Public Function AddInterface(ByVal Name As String, ByVal Location As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Bases As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeInterface Implements EnvDTE.CodeModel.AddInterface
        Throw New NotImplementedException()
    End Function

    Public Function AddFunction(ByVal Name As String, ByVal Location As Object, ByVal Kind As EnvDTE.vsCMFunction, ByVal [Type] As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeFunction Implements EnvDTE.CodeModel.AddFunction
        Throw New NotImplementedException()
    End Function

    Public Function AddVariable(ByVal Name As String, ByVal Location As Object, ByVal [Type] As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeVariable Implements EnvDTE.CodeModel.AddVariable
        Throw New NotImplementedException()
    End Function

    Public Function AddStruct(ByVal Name As String, ByVal Location As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Bases As Object = Nothing, Optional ByVal ImplementedInterfaces As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeStruct Implements EnvDTE.CodeModel.AddStruct
        Throw New NotImplementedException()
    End Function

    Public Function AddEnum(ByVal Name As String, ByVal Location As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Bases As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeEnum Implements EnvDTE.CodeModel.AddEnum
        Throw New NotImplementedException()
    End Function

    Public Function AddDelegate(ByVal Name As String, ByVal Location As Object, ByVal [Type] As Object, Optional ByVal Position As Object = Nothing, Optional ByVal Access As EnvDTE.vsCMAccess = CType(32, EnvDTE.vsCMAccess)) As EnvDTE.CodeDelegate Implements EnvDTE.CodeModel.AddDelegate
        Throw New NotImplementedException()
    End Function

    Public Function AddAttribute(ByVal Name As String, ByVal Location As Object, ByVal Value As String, Optional ByVal Position As Object = Nothing) As EnvDTE.CodeAttribute Implements EnvDTE.CodeModel.AddAttribute
        Throw New NotImplementedException()
    End Function

    Public Sub Remove(ByVal Element As Object) Implements EnvDTE.CodeModel.Remove
        Throw New NotImplementedException()
    End Sub

    Public Function IsValidID(ByVal Name As String) As Boolean Implements EnvDTE.CodeModel.IsValidID
        Throw New NotImplementedException()
    End Function

    Public Function CreateCodeTypeRef(ByVal [Type] As Object) As EnvDTE.CodeTypeRef Implements EnvDTE.CodeModel.CreateCodeTypeRef
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' The files of a Visual Studio .NET 2002/2003 project file: its File elements with a RelPath.
''' </summary>
Public Class ProjectItems
    Implements EnvDTE.ProjectItems

    Private m_Items As New ArrayList

    Public Sub New(ByVal projectFileName As String)
        Dim doc As New XmlDocument
        ' XmlDocument.Load reads the project file from disk, so a missing or malformed file throws
        ' here; Visual Studio instead serves the items of the project it already holds loaded.
        doc.Load(projectFileName)
        ' Every File element with a RelPath anywhere in the document is taken, so files inside
        ' project folders come out in one flat list. Visual Studio's top-level ProjectItems
        ' instead holds folder items, and their files sit in each folder's own ProjectItems. A
        ' project file in the later MSBuild format has no unqualified File elements, so it gives
        ' an empty collection here, although Visual Studio lists its items.
        For Each node As XmlElement In doc.SelectNodes("//File[@RelPath]")
            m_Items.Add(New ProjectItem(node.GetAttribute("RelPath"), node.GetAttribute("CustomTool")))
        Next
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE.ProjectItems.GetEnumerator
        Return m_Items.GetEnumerator()
    End Function

#Region " Not called by the add-in "

    Public ReadOnly Property Parent() As Object Implements EnvDTE.ProjectItems.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements EnvDTE.ProjectItems.Count
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.ProjectItems.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Kind() As String Implements EnvDTE.ProjectItems.Kind
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ContainingProject() As EnvDTE.Project Implements EnvDTE.ProjectItems.ContainingProject
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function Item(ByVal index As Object) As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.Item
        Throw New NotImplementedException()
    End Function

    Public Function AddFromFile(ByVal FileName As String) As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.AddFromFile
        Throw New NotImplementedException()
    End Function

    Public Function AddFromTemplate(ByVal FileName As String, ByVal Name As String) As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.AddFromTemplate
        Throw New NotImplementedException()
    End Function

    Public Function AddFromDirectory(ByVal Directory As String) As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.AddFromDirectory
        Throw New NotImplementedException()
    End Function

    Public Function AddFolder(ByVal Name As String, Optional ByVal Kind As String = "{6BB5F8EF-4483-11D3-8BCF-00C04F8EC28C}") As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.AddFolder
        Throw New NotImplementedException()
    End Function

    Public Function AddFromFileCopy(ByVal FilePath As String) As EnvDTE.ProjectItem Implements EnvDTE.ProjectItems.AddFromFileCopy
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' One file of a project, with the custom tool its project file names ("" for none).
''' </summary>
Public Class ProjectItem
    Implements EnvDTE.ProjectItem

    Private m_RelPath As String
    Private m_CustomTool As String

    Public Sub New(ByVal relPath As String, ByVal customTool As String)
        m_RelPath = relPath
        m_CustomTool = customTool
    End Sub

    ''' <summary>
    ''' For an item of a VB or J# project Visual Studio returns its VSProjectItem.
    ''' </summary>
    Public ReadOnly Property [Object]() As Object Implements EnvDTE.ProjectItem.Object
        Get
            Return New VSProjectItem(m_RelPath, m_CustomTool)
        End Get
    End Property

#Region " Not called by the add-in "

    Public Property IsDirty() As Boolean Implements EnvDTE.ProjectItem.IsDirty
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property FileNames(ByVal index As Short) As String Implements EnvDTE.ProjectItem.FileNames
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property FileCount() As Short Implements EnvDTE.ProjectItem.FileCount
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Name() As String Implements EnvDTE.ProjectItem.Name
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property Collection() As EnvDTE.ProjectItems Implements EnvDTE.ProjectItem.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Properties() As EnvDTE.Properties Implements EnvDTE.ProjectItem.Properties
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.ProjectItem.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Kind() As String Implements EnvDTE.ProjectItem.Kind
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ProjectItems() As EnvDTE.ProjectItems Implements EnvDTE.ProjectItem.ProjectItems
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsOpen(Optional ByVal ViewKind As String = "{FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF}") As Boolean Implements EnvDTE.ProjectItem.IsOpen
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Extender(ByVal ExtenderName As String) As Object Implements EnvDTE.ProjectItem.Extender
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderNames() As Object Implements EnvDTE.ProjectItem.ExtenderNames
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ExtenderCATID() As String Implements EnvDTE.ProjectItem.ExtenderCATID
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Saved() As Boolean Implements EnvDTE.ProjectItem.Saved
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ConfigurationManager() As EnvDTE.ConfigurationManager Implements EnvDTE.ProjectItem.ConfigurationManager
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property FileCodeModel() As EnvDTE.FileCodeModel Implements EnvDTE.ProjectItem.FileCodeModel
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Document() As EnvDTE.Document Implements EnvDTE.ProjectItem.Document
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property SubProject() As EnvDTE.Project Implements EnvDTE.ProjectItem.SubProject
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ContainingProject() As EnvDTE.Project Implements EnvDTE.ProjectItem.ContainingProject
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function SaveAs(ByVal NewFileName As String) As Boolean Implements EnvDTE.ProjectItem.SaveAs
        Throw New NotImplementedException()
    End Function

    Public Function Open(Optional ByVal ViewKind As String = "{00000000-0000-0000-0000-000000000000}") As EnvDTE.Window Implements EnvDTE.ProjectItem.Open
        Throw New NotImplementedException()
    End Function

    Public Sub Remove() Implements EnvDTE.ProjectItem.Remove
        Throw New NotImplementedException()
    End Sub

    Public Sub ExpandView() Implements EnvDTE.ProjectItem.ExpandView
        Throw New NotImplementedException()
    End Sub

    Public Sub Save(Optional ByVal FileName As String = "") Implements EnvDTE.ProjectItem.Save
        Throw New NotImplementedException()
    End Sub

    Public Sub Delete() Implements EnvDTE.ProjectItem.Delete
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' An item's language-project object. No custom tool (code generator) exists here: an item
''' without one has nothing to run, and an item naming one throws a COMException.
''' </summary>
Public Class VSProjectItem
    Implements VSLangProj.VSProjectItem

    Private m_RelPath As String
    Private m_CustomTool As String

    Public Sub New(ByVal relPath As String, ByVal customTool As String)
        m_RelPath = relPath
        m_CustomTool = customTool
    End Sub

    Public Sub RunCustomTool() Implements VSLangProj.VSProjectItem.RunCustomTool
        If m_CustomTool = "" Then Return
        Throw New System.Runtime.InteropServices.COMException("The custom tool " & m_CustomTool & " of " & m_RelPath & " is not available here.")
    End Sub

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements VSLangProj.VSProjectItem.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ProjectItem() As EnvDTE.ProjectItem Implements VSLangProj.VSProjectItem.ProjectItem
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ContainingProject() As EnvDTE.Project Implements VSLangProj.VSProjectItem.ContainingProject
        Get
            Throw New NotImplementedException()
        End Get
    End Property

#End Region
End Class
