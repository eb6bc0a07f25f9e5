' Stand-in for Visual Studio's automation model: its windows (EnvDTE.Windows, EnvDTE.Window), of
' which only the Output window and Find Results 1 exist here, that window's object (EnvDTE.OutputWindow) with its
' Build pane (EnvDTE.OutputWindowPanes, EnvDTE.OutputWindowPane), and the pane's text
' (EnvDTE.TextDocument, EnvDTE.TextSelection). Only the members the add-in calls work; the others
' throw NotImplementedException.

Imports System.Text

''' <summary>
''' The host's windows, found by kind.
''' </summary>
Public Class Windows
    Implements EnvDTE.Windows

    Private m_Windows As New ArrayList

    Public Sub New(ByVal ParamArray windows() As Window)
        m_Windows.AddRange(windows)
    End Sub

    ''' <summary>
    ''' The window whose kind GUID is index (an EnvDTE.Constants.vsWindowKind... value), case
    ''' ignored. As in Visual Studio, an unknown window throws.
    ''' </summary>
    Public Function Item(ByVal index As Object) As EnvDTE.Window Implements EnvDTE.Windows.Item
        For Each w As Window In m_Windows
            ' Only kind GUIDs match here. An integer index or a caption, which Visual Studio's
            ' Windows.Item also accepts, finds no window and throws.
            If String.Compare(w.ObjectKind, CStr(index), True) = 0 Then Return w
        Next
        Throw New ArgumentException("There is no window " & CStr(index) & ".")
    End Function

#Region " Not called by the add-in "

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE.Windows.GetEnumerator
        ' Visual Studio enumerates all of its windows; this stub throws, so For Each over Windows
        ' fails.
        Throw New NotImplementedException()
    End Function

    Public ReadOnly Property Count() As Integer Implements EnvDTE.Windows.Count
        Get
            ' Visual Studio returns the number of windows; this stub throws.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Windows.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.DTE Implements EnvDTE.Windows.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function CreateToolWindow(ByVal AddInInst As EnvDTE.AddIn, ByVal ProgID As String, ByVal Caption As String, ByVal GuidPosition As String, ByRef DocObj As Object) As EnvDTE.Window Implements EnvDTE.Windows.CreateToolWindow
        Throw New NotImplementedException()
    End Function

    Public Function CreateLinkedWindowFrame(ByVal Window1 As EnvDTE.Window, ByVal Window2 As EnvDTE.Window, ByVal Link As EnvDTE.vsLinkedWindowType) As EnvDTE.Window Implements EnvDTE.Windows.CreateLinkedWindowFrame
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' A tool window: its kind GUID and the object behind it.
''' </summary>
Public Class Window
    Implements EnvDTE.Window

    Private m_ObjectKind As String
    Private m_Object As Object

    Public Sub New(ByVal objectKind As String, ByVal windowObject As Object)
        m_ObjectKind = objectKind
        m_Object = windowObject
    End Sub

    Public ReadOnly Property ObjectKind() As String Implements EnvDTE.Window.ObjectKind
        Get
            Return m_ObjectKind
        End Get
    End Property

    Public ReadOnly Property [Object]() As Object Implements EnvDTE.Window.Object
        Get
            Return m_Object
        End Get
    End Property

    ''' <summary>
    ''' The selection of a window that shows a pane of text, as Find Results does.
    ''' </summary>
    Public ReadOnly Property Selection() As Object Implements EnvDTE.Window.Selection
        Get
            Return CType(m_Object, OutputWindowPane).TextDocument.Selection
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property Collection() As EnvDTE.Windows Implements EnvDTE.Window.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Visible() As Boolean Implements EnvDTE.Window.Visible
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Left() As Integer Implements EnvDTE.Window.Left
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Integer)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Top() As Integer Implements EnvDTE.Window.Top
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Integer)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Width() As Integer Implements EnvDTE.Window.Width
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Integer)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Height() As Integer Implements EnvDTE.Window.Height
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Integer)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property WindowState() As EnvDTE.vsWindowState Implements EnvDTE.Window.WindowState
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsWindowState)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property [Type]() As EnvDTE.vsWindowType Implements EnvDTE.Window.Type
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LinkedWindows() As EnvDTE.LinkedWindows Implements EnvDTE.Window.LinkedWindows
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LinkedWindowFrame() As EnvDTE.Window Implements EnvDTE.Window.LinkedWindowFrame
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property HWnd() As System.IntPtr Implements EnvDTE.Window.HWnd
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Kind() As String Implements EnvDTE.Window.Kind
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DocumentData(Optional ByVal bstrWhichData As String = "") As Object Implements EnvDTE.Window.DocumentData
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ProjectItem() As EnvDTE.ProjectItem Implements EnvDTE.Window.ProjectItem
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Project() As EnvDTE.Project Implements EnvDTE.Window.Project
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Window.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Document() As EnvDTE.Document Implements EnvDTE.Window.Document
        Get
            Throw New NotImplementedException()
        End Get
    End Property


    Public Property Linkable() As Boolean Implements EnvDTE.Window.Linkable
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Caption() As String Implements EnvDTE.Window.Caption
        Get
            ' Visual Studio returns the window's title text; this stub throws, for reading and
            ' setting alike.
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property IsFloating() As Boolean Implements EnvDTE.Window.IsFloating
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property AutoHides() As Boolean Implements EnvDTE.Window.AutoHides
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ContextAttributes() As EnvDTE.ContextAttributes Implements EnvDTE.Window.ContextAttributes
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub SetFocus() Implements EnvDTE.Window.SetFocus
        Throw New NotImplementedException()
    End Sub

    Public Sub SetKind(ByVal eKind As EnvDTE.vsWindowType) Implements EnvDTE.Window.SetKind
        Throw New NotImplementedException()
    End Sub

    Public Sub Detach() Implements EnvDTE.Window.Detach
        Throw New NotImplementedException()
    End Sub

    Public Sub Attach(ByVal lWindowHandle As System.IntPtr) Implements EnvDTE.Window.Attach
        Throw New NotImplementedException()
    End Sub

    Public Sub Activate() Implements EnvDTE.Window.Activate
        ' Visual Studio shows the window and gives it the focus; this stub throws.
        Throw New NotImplementedException()
    End Sub

    Public Sub Close(Optional ByVal SaveChanges As EnvDTE.vsSaveChanges = CType(2, EnvDTE.vsSaveChanges)) Implements EnvDTE.Window.Close
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSelectionContainer(ByRef Objects As Object()) Implements EnvDTE.Window.SetSelectionContainer
        Throw New NotImplementedException()
    End Sub

    Public Sub SetTabPicture(ByVal Picture As Object) Implements EnvDTE.Window.SetTabPicture
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' The Output window, with its one pane, Build.
''' </summary>
Public Class OutputWindow
    Implements EnvDTE.OutputWindow

    Private m_Panes As New VSHost.OutputWindowPanes
    Private m_BuildPane As New OutputWindowPane("Build")

    Public Sub New()
        ' Build is the only pane in this stub. Visual Studio's Output window can hold more panes,
        ' and an add-in may add its own through OutputWindowPanes.Add, which throws here.
        m_Panes.Add(m_BuildPane)
    End Sub

    Public ReadOnly Property OutputWindowPanes() As EnvDTE.OutputWindowPanes Implements EnvDTE.OutputWindow.OutputWindowPanes
        Get
            Return m_Panes
        End Get
    End Property

    Friend ReadOnly Property BuildPane() As OutputWindowPane
        Get
            Return m_BuildPane
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.OutputWindow.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.Window Implements EnvDTE.OutputWindow.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActivePane() As EnvDTE.OutputWindowPane Implements EnvDTE.OutputWindow.ActivePane
        Get
            ' Visual Studio returns the pane now shown in the Output window; this stub throws.
            Throw New NotImplementedException()
        End Get
    End Property

#End Region
End Class

''' <summary>
''' The panes of the Output window.
''' </summary>
Public Class OutputWindowPanes
    Implements EnvDTE.OutputWindowPanes

    Private m_Panes As New ArrayList

    Friend Sub Add(ByVal pane As OutputWindowPane)
        m_Panes.Add(pane)
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, EnvDTE.OutputWindowPanes.GetEnumerator
        ' Yields only the Build pane added in OutputWindow's constructor. Visual Studio yields
        ' every pane the Output window holds.
        Return m_Panes.GetEnumerator()
    End Function

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.OutputWindowPanes.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.OutputWindow Implements EnvDTE.OutputWindowPanes.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements EnvDTE.OutputWindowPanes.Count
        Get
            ' Visual Studio returns the number of panes; this stub throws.
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function Add(ByVal Name As String) As EnvDTE.OutputWindowPane Implements EnvDTE.OutputWindowPanes.Add
        ' Visual Studio creates a pane with this name and returns it; this stub throws, so Build
        ' is the only pane the Output window holds.
        Throw New NotImplementedException()
    End Function

    Public Function Item(ByVal index As Object) As EnvDTE.OutputWindowPane Implements EnvDTE.OutputWindowPanes.Item
        ' Visual Studio finds a pane by index or by name; this stub throws, so enumeration is the
        ' only way to reach Build.
        Throw New NotImplementedException()
    End Function

#End Region
End Class

''' <summary>
''' A pane of the Output window and the text written to it.
''' </summary>
Public Class OutputWindowPane
    Implements EnvDTE.OutputWindowPane

    Private m_Name As String
    Private m_Text As New StringBuilder
    Private m_TextDocument As VSHost.TextDocument

    Public Sub New(ByVal name As String)
        m_Name = name
        m_TextDocument = New VSHost.TextDocument(Me)
    End Sub

    Public ReadOnly Property Name() As String Implements EnvDTE.OutputWindowPane.Name
        Get
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property TextDocument() As EnvDTE.TextDocument Implements EnvDTE.OutputWindowPane.TextDocument
        Get
            Return m_TextDocument
        End Get
    End Property

    Public Sub Clear() Implements EnvDTE.OutputWindowPane.Clear
        ' Clearing does not touch the pane's TextSelection: its Text keeps what the last SelectAll
        ' took until SelectAll runs again. In Visual Studio a cleared pane's selection holds no
        ' text.
        m_Text.Length = 0
    End Sub

    Public Sub OutputString(ByVal Text As String) Implements EnvDTE.OutputWindowPane.OutputString
        m_Text.Append(Text)
    End Sub

    Friend ReadOnly Property Text() As String
        Get
            Return m_Text.ToString()
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.OutputWindowPane.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Collection() As EnvDTE.OutputWindowPanes Implements EnvDTE.OutputWindowPane.Collection
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Guid() As String Implements EnvDTE.OutputWindowPane.Guid
        Get
            ' Visual Studio returns the pane's GUID; this stub throws.
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub ForceItemsToTaskList() Implements EnvDTE.OutputWindowPane.ForceItemsToTaskList
        Throw New NotImplementedException()
    End Sub

    Public Sub Activate() Implements EnvDTE.OutputWindowPane.Activate
        ' Visual Studio makes this pane the one the Output window shows; this stub throws.
        Throw New NotImplementedException()
    End Sub

    Public Sub OutputTaskItemString(ByVal Text As String, ByVal Priority As EnvDTE.vsTaskPriority, ByVal SubCategory As String, ByVal Icon As EnvDTE.vsTaskIcon, ByVal FileName As String, ByVal Line As Integer, ByVal Description As String, Optional ByVal Force As Boolean = True) Implements EnvDTE.OutputWindowPane.OutputTaskItemString
        ' Visual Studio writes Text to the pane and also adds a Task List item for the file and
        ' line; this stub throws, so only OutputString writes to a pane.
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' The text of an Output window pane, with its selection.
''' </summary>
Public Class TextDocument
    Implements EnvDTE.TextDocument

    Private m_Selection As TextSelection

    Public Sub New(ByVal pane As OutputWindowPane)
        m_Selection = New TextSelection(pane)
    End Sub

    Public ReadOnly Property Selection() As EnvDTE.TextSelection Implements EnvDTE.TextDocument.Selection
        Get
            Return m_Selection
        End Get
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.TextDocument.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.Document Implements EnvDTE.TextDocument.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property StartPoint() As EnvDTE.TextPoint Implements EnvDTE.TextDocument.StartPoint
        Get
            ' Visual Studio returns a TextPoint at the start of the text; this stub throws, so the
            ' pane's text can be reached only through Selection.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property EndPoint() As EnvDTE.TextPoint Implements EnvDTE.TextDocument.EndPoint
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Language() As String Implements EnvDTE.TextDocument.Language
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property [Type]() As String Implements EnvDTE.TextDocument.Type
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IndentSize() As Integer Implements EnvDTE.TextDocument.IndentSize
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property TabSize() As Integer Implements EnvDTE.TextDocument.TabSize
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub ClearBookmarks() Implements EnvDTE.TextDocument.ClearBookmarks
        Throw New NotImplementedException()
    End Sub

    Public Function MarkText(ByVal Pattern As String, Optional ByVal vsFindOptionsValue As Integer = 0) As Boolean Implements EnvDTE.TextDocument.MarkText
        Throw New NotImplementedException()
    End Function

    Public Function ReplacePattern(ByVal Pattern As String, ByVal Replace As String, ByVal vsFindOptionsValue As Integer, ByRef Tags As EnvDTE.TextRanges) As Boolean Implements EnvDTE.TextDocument.ReplacePattern
        Throw New NotImplementedException()
    End Function

    Public Function CreateEditPoint(Optional ByVal TextPoint As EnvDTE.TextPoint = Nothing) As EnvDTE.EditPoint Implements EnvDTE.TextDocument.CreateEditPoint
        ' Visual Studio returns an EditPoint for reading and changing the text; this stub throws.
        Throw New NotImplementedException()
    End Function

    Public Function ReplaceText(ByVal FindText As String, ByVal ReplaceTextValue As String, Optional ByVal vsFindOptionsValue As Integer = 0) As Boolean Implements EnvDTE.TextDocument.ReplaceText
        Throw New NotImplementedException()
    End Function

    Public Sub PrintOut() Implements EnvDTE.TextDocument.PrintOut
        Throw New NotImplementedException()
    End Sub

#End Region
End Class

''' <summary>
''' The selected text of a pane: empty until SelectAll selects all the pane's text as it is then.
''' </summary>
Public Class TextSelection
    Implements EnvDTE.TextSelection

    Private m_Pane As OutputWindowPane
    Private m_Text As String = ""

    Public Sub New(ByVal pane As OutputWindowPane)
        m_Pane = pane
    End Sub

    Public Sub SelectAll() Implements EnvDTE.TextSelection.SelectAll
        m_Text = m_Pane.Text
    End Sub

    Public Property Text() As String Implements EnvDTE.TextSelection.Text
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            ' In Visual Studio, setting Text replaces the selected text in the document; this stub
            ' throws, so a pane's text changes only through OutputString and Clear.
            Throw New NotImplementedException()
        End Set
    End Property

#Region " Not called by the add-in "

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.TextSelection.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.TextDocument Implements EnvDTE.TextSelection.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property AnchorPoint() As EnvDTE.VirtualPoint Implements EnvDTE.TextSelection.AnchorPoint
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property ActivePoint() As EnvDTE.VirtualPoint Implements EnvDTE.TextSelection.ActivePoint
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property AnchorColumn() As Integer Implements EnvDTE.TextSelection.AnchorColumn
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property BottomLine() As Integer Implements EnvDTE.TextSelection.BottomLine
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property BottomPoint() As EnvDTE.VirtualPoint Implements EnvDTE.TextSelection.BottomPoint
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property CurrentColumn() As Integer Implements EnvDTE.TextSelection.CurrentColumn
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property CurrentLine() As Integer Implements EnvDTE.TextSelection.CurrentLine
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsEmpty() As Boolean Implements EnvDTE.TextSelection.IsEmpty
        Get
            ' Visual Studio tells whether the selection is empty; this stub throws.
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property IsActiveEndGreater() As Boolean Implements EnvDTE.TextSelection.IsActiveEndGreater
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property TopLine() As Integer Implements EnvDTE.TextSelection.TopLine
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property TopPoint() As EnvDTE.VirtualPoint Implements EnvDTE.TextSelection.TopPoint
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property TextPane() As EnvDTE.TextPane Implements EnvDTE.TextSelection.TextPane
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property Mode() As EnvDTE.vsSelectionMode Implements EnvDTE.TextSelection.Mode
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsSelectionMode)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property TextRanges() As EnvDTE.TextRanges Implements EnvDTE.TextSelection.TextRanges
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Sub ChangeCase(ByVal How As EnvDTE.vsCaseOptions) Implements EnvDTE.TextSelection.ChangeCase
        Throw New NotImplementedException()
    End Sub

    Public Sub CharLeft(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.CharLeft
        Throw New NotImplementedException()
    End Sub

    Public Sub CharRight(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.CharRight
        Throw New NotImplementedException()
    End Sub

    Public Sub ClearBookmark() Implements EnvDTE.TextSelection.ClearBookmark
        Throw New NotImplementedException()
    End Sub

    Public Sub Collapse() Implements EnvDTE.TextSelection.Collapse
        Throw New NotImplementedException()
    End Sub

    Public Sub OutlineSection() Implements EnvDTE.TextSelection.OutlineSection
        Throw New NotImplementedException()
    End Sub

    Public Sub Copy() Implements EnvDTE.TextSelection.Copy
        Throw New NotImplementedException()
    End Sub

    Public Sub Cut() Implements EnvDTE.TextSelection.Cut
        Throw New NotImplementedException()
    End Sub

    Public Sub Paste() Implements EnvDTE.TextSelection.Paste
        Throw New NotImplementedException()
    End Sub

    Public Sub Delete(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.Delete
        Throw New NotImplementedException()
    End Sub

    Public Sub DeleteLeft(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.DeleteLeft
        Throw New NotImplementedException()
    End Sub

    Public Sub DeleteWhitespace(Optional ByVal Direction As EnvDTE.vsWhitespaceOptions = CType(0, EnvDTE.vsWhitespaceOptions)) Implements EnvDTE.TextSelection.DeleteWhitespace
        Throw New NotImplementedException()
    End Sub

    Public Sub EndOfLine(Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.EndOfLine
        Throw New NotImplementedException()
    End Sub

    Public Sub StartOfLine(Optional ByVal Where As EnvDTE.vsStartOfLineOptions = CType(0, EnvDTE.vsStartOfLineOptions), Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.StartOfLine
        Throw New NotImplementedException()
    End Sub

    Public Sub EndOfDocument(Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.EndOfDocument
        Throw New NotImplementedException()
    End Sub

    Public Sub StartOfDocument(Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.StartOfDocument
        Throw New NotImplementedException()
    End Sub

    Public Function FindPattern(ByVal Pattern As String, ByVal vsFindOptionsValue As Integer, ByRef Tags As EnvDTE.TextRanges) As Boolean Implements EnvDTE.TextSelection.FindPattern
        Throw New NotImplementedException()
    End Function

    Public Function ReplacePattern(ByVal Pattern As String, ByVal Replace As String, ByVal vsFindOptionsValue As Integer, ByRef Tags As EnvDTE.TextRanges) As Boolean Implements EnvDTE.TextSelection.ReplacePattern
        Throw New NotImplementedException()
    End Function

    Public Function FindText(ByVal Pattern As String, Optional ByVal vsFindOptionsValue As Integer = 0) As Boolean Implements EnvDTE.TextSelection.FindText
        Throw New NotImplementedException()
    End Function

    Public Function ReplaceText(ByVal Pattern As String, ByVal Replace As String, Optional ByVal vsFindOptionsValue As Integer = 0) As Boolean Implements EnvDTE.TextSelection.ReplaceText
        Throw New NotImplementedException()
    End Function

    Public Sub GotoLine(ByVal Line As Integer, Optional ByVal [Select] As Boolean = False) Implements EnvDTE.TextSelection.GotoLine
        Throw New NotImplementedException()
    End Sub

    Public Sub Indent(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.Indent
        Throw New NotImplementedException()
    End Sub

    Public Sub Unindent(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.Unindent
        Throw New NotImplementedException()
    End Sub

    Public Sub Insert(ByVal Text As String, Optional ByVal vsInsertFlagsCollapseToEndValue As Integer = 1) Implements EnvDTE.TextSelection.Insert
        ' Visual Studio inserts Text at the selection; this stub throws.
        Throw New NotImplementedException()
    End Sub

    Public Sub InsertFromFile(ByVal File As String) Implements EnvDTE.TextSelection.InsertFromFile
        Throw New NotImplementedException()
    End Sub

    Public Sub LineDown(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.LineDown
        Throw New NotImplementedException()
    End Sub

    Public Sub LineUp(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.LineUp
        Throw New NotImplementedException()
    End Sub

    Public Sub MoveToPoint(ByVal Point As EnvDTE.TextPoint, Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.MoveToPoint
        Throw New NotImplementedException()
    End Sub

    Public Sub MoveToLineAndOffset(ByVal Line As Integer, ByVal Offset As Integer, Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.MoveToLineAndOffset
        Throw New NotImplementedException()
    End Sub

    Public Sub MoveToAbsoluteOffset(ByVal Offset As Integer, Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.MoveToAbsoluteOffset
        Throw New NotImplementedException()
    End Sub

    Public Sub NewLine(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.NewLine
        Throw New NotImplementedException()
    End Sub

    Public Sub SetBookmark() Implements EnvDTE.TextSelection.SetBookmark
        Throw New NotImplementedException()
    End Sub

    Public Function NextBookmark() As Boolean Implements EnvDTE.TextSelection.NextBookmark
        Throw New NotImplementedException()
    End Function

    Public Function PreviousBookmark() As Boolean Implements EnvDTE.TextSelection.PreviousBookmark
        Throw New NotImplementedException()
    End Function

    Public Sub PadToColumn(ByVal Column As Integer) Implements EnvDTE.TextSelection.PadToColumn
        Throw New NotImplementedException()
    End Sub

    Public Sub SmartFormat() Implements EnvDTE.TextSelection.SmartFormat
        Throw New NotImplementedException()
    End Sub

    Public Sub SelectLine() Implements EnvDTE.TextSelection.SelectLine
        Throw New NotImplementedException()
    End Sub

    Public Sub SwapAnchor() Implements EnvDTE.TextSelection.SwapAnchor
        Throw New NotImplementedException()
    End Sub

    Public Sub Tabify() Implements EnvDTE.TextSelection.Tabify
        Throw New NotImplementedException()
    End Sub

    Public Sub Untabify() Implements EnvDTE.TextSelection.Untabify
        Throw New NotImplementedException()
    End Sub

    Public Sub WordLeft(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.WordLeft
        Throw New NotImplementedException()
    End Sub

    Public Sub WordRight(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.WordRight
        Throw New NotImplementedException()
    End Sub

    Public Sub Backspace(Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.Backspace
        Throw New NotImplementedException()
    End Sub

    Public Sub Cancel() Implements EnvDTE.TextSelection.Cancel
        Throw New NotImplementedException()
    End Sub

    Public Sub DestructiveInsert(ByVal Text As String) Implements EnvDTE.TextSelection.DestructiveInsert
        Throw New NotImplementedException()
    End Sub

    Public Sub MoveTo(ByVal Line As Integer, ByVal Column As Integer, Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.MoveTo
        Throw New NotImplementedException()
    End Sub

    Public Sub MoveToDisplayColumn(ByVal Line As Integer, ByVal Column As Integer, Optional ByVal Extend As Boolean = False) Implements EnvDTE.TextSelection.MoveToDisplayColumn
        Throw New NotImplementedException()
    End Sub

    Public Sub PageUp(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.PageUp
        Throw New NotImplementedException()
    End Sub

    Public Sub PageDown(Optional ByVal Extend As Boolean = False, Optional ByVal Count As Integer = 1) Implements EnvDTE.TextSelection.PageDown
        Throw New NotImplementedException()
    End Sub

#End Region
End Class
