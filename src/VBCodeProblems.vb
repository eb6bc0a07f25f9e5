' Holds one project's conversion problems, prints them as a paged report, and defines the base
' type for the problems it reports. The printing event calls PrintPage once per page. Each call
' resumes at m_CurrentIndex, draws the headings and groups entries under a file header, and stops
' when the next entry might not fit. It leaves m_CurrentIndex and m_PageNumber set for the next
' call, and DrawFooter stamps the page number from that shared counter. After the last page both
' counters go back to zero, so a new print job starts from the first problem.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic


Public NotInheritable Class VBCodeProblems
    Inherits VBConverterObjectCollection

    Private m_Project As VBProjectFile

    ''' <summary>
    ''' PrintPage reads Project.FileName for its heading, so this must be set before printing; the
    ''' parameterless constructor leaves it Nothing.
    ''' </summary>
    Property Project() As VBProjectFile
        Get
            Project = m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Public Sub New(ByVal p As VBProjectFile)
        MyBase.New()

        Project = p
    End Sub

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Index of the first problem not yet printed. It is saved when a page fills, so the next
    ''' PrintPage call resumes there, and it is reset to 0 once every entry is printed.
    ''' </summary>
    Private m_CurrentIndex As Integer = 0

    'this variable is used to track the values from one page to the next
    Private m_PageNumber As Integer = 0

    Public Sub PrintPage(ByVal e As PrintPageEventArgs)
        ' define font and brush to write the headings out
        Dim font12 As New Font("Arial", 12)
        Dim BlueBrush As New SolidBrush(Color.Black)

        'define objects to get length and height of the item type
        'in this case, the length and height of the columns
        Dim g As Graphics = e.Graphics
        Dim font8 As Font
        Dim lineHeight As Single = font12.GetHeight(g)

        Dim y As Single
        Dim headingX As Single = 30
        Dim terminalX As Single
        Dim top As Single = 10

        terminalX = 200

        'define a pen to draw a line between items
        Dim myPen As New Pen(Color.Black)

        ' Counted before anything is drawn so DrawFooter shows 1 on the first page; it is reset
        ' only after the final page.
        m_PageNumber = m_PageNumber + 1

        ' Draw heading
        Using headingIcon As New Bitmap(ApplicationStartupPath() & "wrench.ico")
            g.DrawImageUnscaled(headingIcon, New Point(10, 10))
        End Using
        g.DrawString("LorneRex VB.Net to C# Converter - Code Problems Report", font12, BlueBrush, headingX, top)
        top = top + lineHeight

        ' draw line underneath heading
        g.DrawLine(myPen, CSng(0), top, CSng(e.PageBounds.Width), top)
        top = top + lineHeight

        'define type and type info
        'this time we are using an 8 font
        font8 = New Font("Arial", 8)
        ' From here every row advances by the 8-point height, which is also the unit used by the
        ' page-fit test below and by DrawFooter.
        lineHeight = font8.GetHeight(g)

        ' Draw heading
        Using projectIcon As New Bitmap(ApplicationStartupPath() & "folder01.ico")
            g.DrawImageUnscaled(projectIcon, New Point(10, CInt(top)))
        End Using
        g.DrawString("Project: " & Project.FileName, font8, BlueBrush, headingX, top)
        top = top + lineHeight

        ' draw line underneath heading
        g.DrawLine(myPen, headingX, top, CSng(e.PageBounds.Width - 10), top)
        top = top + lineHeight

        ' push down a line
        top = top + lineHeight

        ' Draw column headings and contents
        Dim fileName As String = ""

        With Me
            For i As Integer = m_CurrentIndex To .ContentsCount - 1
                ' Every entry is cast to IConversionProblem, so Contents must hold only objects
                ' implementing it.
                Dim vbCodeProblem As IConversionProblem = CType(.Contents(i), IConversionProblem)

                ' Reserves eleven line heights before drawing an entry. An entry can use up to
                ' eight: a three-line file header, the line number, line text, problem, action and
                ' a blank line. The footer band needs another three. With a line height of 12 and
                ' a page height of 1100, an entry starting at 975 would reach 1107, so the page
                ' breaks here.
                If top + lineHeight * 11 > e.PageBounds.Height Then
                    ' Saves i rather than i + 1 because item i was not drawn and must come first
                    ' on the next page.
                    m_CurrentIndex = i
                    e.HasMorePages = True
                    DrawFooter(e)
                    font12.Dispose()
                    font8.Dispose()
                    BlueBrush.Dispose()
                    myPen.Dispose()
                    Exit Sub
                End If

                ' Each page starts with fileName empty, so its first entry reprints the file
                ' header. After that a header appears only when consecutive entries differ, so
                ' entries of one file share a header only if they are adjacent in Contents.
                If vbCodeProblem.FileName() <> fileName Then
                    fileName = vbCodeProblem.FileName()
                    top = top + lineHeight
                    ' Draw filename
                    Using fileIcon As New Bitmap(ApplicationStartupPath() & "disk06.ico")
                        g.DrawImageUnscaled(fileIcon, New Point(10, CInt(top)))
                    End Using
                    g.DrawString("File: " & vbCodeProblem.FileName(), font8, BlueBrush, headingX, top)
                    top = top + lineHeight

                    ' draw line underneath heading
                    g.DrawLine(myPen, headingX, top, CSng(e.PageBounds.Width - 10), top)
                    top = top + lineHeight
                End If

                ' don't show these fields if they are not populated
                If vbCodeProblem.LineNbr() > 0 Then
                    g.DrawString("Line Nbr:", font8, BlueBrush, headingX, top)
                    g.DrawString(vbCodeProblem.LineNbr().ToString, font8, BlueBrush, terminalX, top)
                    top = top + lineHeight
                End If

                If vbCodeProblem.LineText() <> "" Then
                    g.DrawString("Line:", font8, BlueBrush, headingX, top)
                    g.DrawString(vbCodeProblem.LineText(), font8, BlueBrush, terminalX, top)
                    top = top + lineHeight
                End If


                g.DrawString("Problem:", font8, BlueBrush, headingX, top)
                g.DrawString(vbCodeProblem.ErrorText(), font8, BlueBrush, terminalX, top)
                top = top + lineHeight

                g.DrawString("Suggested Action:", font8, BlueBrush, headingX, top)
                g.DrawString(vbCodeProblem.SuggestedAction(), font8, BlueBrush, terminalX, top)
                top = top + lineHeight

                ' push down a line
                top = top + lineHeight
            Next
        End With

        ' Reached only when the loop finishes every entry, which ends the print job and resets
        ' both counters for the next run.
        e.HasMorePages = False

        DrawFooter(e)
        font12.Dispose()
        font8.Dispose()
        BlueBrush.Dispose()
        myPen.Dispose()
        m_PageNumber = 0
        m_CurrentIndex = 0

    End Sub

    ''' <summary>
    ''' Draws a rule three 8-point line heights above the page bottom and the page text one line
    ''' below it. The text is right-aligned 10 units from the right edge, so for a page width of 850
    ''' and text 40 wide it starts at x 800.
    ''' </summary>
    Private Sub DrawFooter(ByVal e As PrintPageEventArgs)
        Dim pageString As String = "Page " & CStr(m_PageNumber)
        Dim bottomG As Graphics = e.Graphics
        Dim font8 As New Font("Arial", 8)

        Dim pageStringWidth As Integer = CInt(bottomG.MeasureString(pageString, font8).Width)
        Dim blueBrush As New SolidBrush(Color.Black)
        Dim lineHeight As Single = font8.GetHeight(bottomG)

        Dim pageStringX As Single
        Dim pageStringY As Single
        pageStringX = e.PageBounds.Width - 10 - pageStringWidth
        pageStringY = e.PageBounds.Height - lineHeight * 3

        'define a pen to draw a line between items
        Dim myPen As New Pen(Color.Black)

        ' draw line underneath heading
        bottomG.DrawLine(myPen, 0, pageStringY, e.PageBounds.Width, pageStringY)
        pageStringY = pageStringY + lineHeight

        bottomG.DrawString(pageString, font8, blueBrush, pageStringX, pageStringY)
        font8.Dispose()
        blueBrush.Dispose()
        myPen.Dispose()

    End Sub

    ''' <summary>
    ''' Counts entries whose IsActive is true. The loop variable is typed VBCodeProblem, so every
    ''' entry in Contents must convert to that type.
    ''' </summary>
    Public Function ActiveCount() As Integer

        Dim count As Integer = 0
        Dim o As VBCodeProblem
        With Me
            For Each o In .Contents
                If o.IsActive Then
                    count = count + 1
                End If
            Next
        End With
        ActiveCount = count
    End Function
End Class

''' <summary>
''' Base for concrete problems. Subclasses must supply Severity, while line number, project, file
''' and line text default to 0 or empty strings and IsActive defaults to true, so a subclass
''' overrides only the details it knows.
''' </summary>
Public MustInherit Class VBCodeProblem
    Inherits VBConverterObject
    Implements IProblem

    Public MustOverride Function Severity() As ModMain.Severity Implements IProblem.Severity

    Public Overridable Function LineNbr() As Integer Implements IProblem.LineNbr
        LineNbr = 0
    End Function
    Public Overridable Function ProjectName() As String Implements IProblem.ProjectName
        ProjectName = ""
    End Function

    ''' <summary>
    ''' The report groups by FileName, and an empty name matches the starting value on each page.
    ''' </summary>
    Public Overridable Function FileName() As String Implements IProblem.FileName
        FileName = ""
    End Function

    Public Overridable Function LineText() As String Implements IProblem.LineText
        LineText = ""
    End Function

    Public Overridable Function IsActive() As Boolean
        IsActive = True
    End Function
End Class
