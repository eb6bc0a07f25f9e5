''' <summary>
''' Captures a reporting snapshot of one converted source file. The constructor copies the file
''' name, the physical and target line counts and the error counts out of a VBFile, wraps each
''' compiler error in a CompilerErrorInfo, builds the output path from the project's target
''' directory, and links every resolution error back to this object. All of this is filled once, in
''' the constructor, and the properties only store what was copied, so later changes to the VBFile's
''' counts are not reflected here. PctAccurateString turns the two target-line counts into a
''' formatted percentage, and PctAccurate parses that text back into a number.
''' </summary>
Public NotInheritable Class VBFileInfo
    Inherits VBConverterObject
    Private m_FileName As String
    Private m_FileNameWithoutDirectory As String
    Private m_NbrLines As Integer
    Private m_NbrTargetLines As Integer
    Private m_NbrTargetLinesInError As Integer
    Private m_CompilerErrors As ArrayList
    Private m_TargetLanguageFileName As String
    Private m_ResolutionErrors As ArrayList
    Private m_VBProjectFileInfo As VBProjectFileInfo
    ''' <summary>
    ''' Every part of file that is read here is dereferenced, so file, its Project, PhysicalLines,
    ''' CompilerErrors and ResolutionErrors must all be non-Nothing. projectInfo is stored as given
    ''' and may be Nothing.
    ''' </summary>
    Public Sub New(ByVal file As VBFile, ByVal projectInfo As VBProjectFileInfo)
        Me.FileName = file.FileName
        Me.FileNameWithoutDirectory = file.FileNameWithoutDirectory
        Me.NbrLines = file.PhysicalLines.ContentsCount
        Me.NbrTargetLines = file.NbrTargetLines()
        Me.NbrTargetLinesInError = file.NbrTargetLinesInError()
        Me.VBProjectFileInfo = projectInfo
        Me.CompilerErrors = New ArrayList
        Dim e As CompilerError
        For Each e In file.CompilerErrors.Contents
            Me.CompilerErrors.Add(New CompilerErrorInfo(e))
        Next
        ' Plain concatenation adds no separator, so the result is a well-formed path only when
        ' TargetDirectory already ends with one; for example "C:\out\" & "X.cs" gives
        ' "C:\out\X.cs".
        Me.TargetLanguageFileName = file.Project.TargetDirectory & file.TargetFileName
        ' The ArrayList is shared with the VBFile, not copied, so the FileInfo set below is also
        ' seen through the file's own ResolutionErrors. Building a second VBFileInfo from the same
        ' file repoints every entry to the newer one.
        Me.ResolutionErrors = file.ResolutionErrors
        Dim re As ResolutionError
        For Each re In Me.ResolutionErrors
            re.FileInfo = Me
        Next
    End Sub
    Public Property VBProjectFileInfo() As VBProjectFileInfo
        Get
            Return m_VBProjectFileInfo
        End Get
        Set(ByVal Value As VBProjectFileInfo)
            m_VBProjectFileInfo = Value
        End Set
    End Property
    Public Property ResolutionErrors() As ArrayList
        Get
            Return m_ResolutionErrors
        End Get
        Set(ByVal Value As ArrayList)
            m_ResolutionErrors = Value
        End Set
    End Property
    Public Property TargetLanguageFileName() As String
        Get
            Return m_TargetLanguageFileName
        End Get
        Set(ByVal Value As String)
            m_TargetLanguageFileName = Value
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property
    Public Property FileNameWithoutDirectory() As String
        Get
            Return m_FileNameWithoutDirectory
        End Get
        Set(ByVal Value As String)
            m_FileNameWithoutDirectory = Value
        End Set
    End Property
    Public Property NbrLines() As Integer
        Get
            Return m_NbrLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrLines = Value
        End Set
    End Property

    Public Property NbrTargetLines() As Integer
        Get
            Return m_NbrTargetLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrTargetLines = Value
        End Set
    End Property
    Public Property NbrTargetLinesInError() As Integer
        Get
            Return m_NbrTargetLinesInError
        End Get
        Set(ByVal Value As Integer)
            m_NbrTargetLinesInError = Value
        End Set
    End Property
    Public Property CompilerErrors() As ArrayList
        Get
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As ArrayList)
            m_CompilerErrors = Value
        End Set
    End Property
    Public Function PctAccurateString() As String
        ' With no target lines the ratio is undefined, so an empty result reports 0% instead of
        ' dividing by zero.
        If Me.NbrTargetLines = 0 Then
            Return "0%"
        Else
            ' This is the share of target lines without errors, with two decimals in the current
            ' culture's format. For example, 5 errors in 200 lines gives 1 - 0.025 = 0.975, shown
            ' as 97.50%.
            Return FormatPercent(1 - (Me.NbrTargetLinesInError / Me.NbrTargetLines), 2)
        End If
    End Function
    ''' <summary>
    ''' Returns a value on the 0 to 100 scale rather than a fraction: "97.50%" loses its percent
    ''' sign and parses to 97.5. Any text that will not convert to Single under the current culture
    ''' makes it return 0.
    ''' </summary>
    Public Function PctAccurate() As Single
        Try
            Dim formattedString As String
            formattedString = PctAccurateString()
            formattedString = Replace(formattedString, "%", "")
            Return CType(formattedString, Single)
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

End Class
