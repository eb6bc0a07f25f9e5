''' <summary>
''' Snapshot of a compiler error for display. Fix state, line number and line text are read once at
''' construction and do not follow later changes to the source error.
''' </summary>
Public NotInheritable Class CompilerErrorInfo
Inherits VBConverterObject
    Private m_CompilerError As System.CodeDom.Compiler.CompilerError
    Private m_Fixed As Boolean
    Private m_FixMethod As FixMethod
    Private m_VBText As String
    Private m_TargetTextBefore As String
    Private m_TargetTextAfter As String
    Private m_VBLineNbr As Integer
    Private m_PreviousCompilerErrorInfo As ArrayList

    Private m_NbrUsedLines As Integer
    Public Property NbrUsedLines() As Integer
        Get
            Return m_NbrUsedLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrUsedLines = Value
        End Set
    End Property

    Private m_NbrAvailableLines As Integer
    Public Property NbrAvailableLines() As Integer
        Get
            Return m_NbrAvailableLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrAvailableLines = Value
        End Set
    End Property

    Public Sub New(ByVal compilerErrorFix As CompilerErrorFix)
        ' Builds the entry for one earlier fix. PreviousCompilerErrorInfo stays Nothing here, so
        ' the history nests only one level deep.
        With compilerErrorFix
            PopulateFromCompilerError(.CompilerError)
            ' These assignments must come after PopulateFromCompilerError, which sets both texts
            ' to the current target line; here they are replaced with the fix's own values.
            Me.TargetTextAfter = .TextAfter
            Me.TargetTextBefore = .TextBefore
            Me.NbrAvailableLines = .NbrAvailableLines
            Me.NbrUsedLines = .NbrUsedLines
        End With
    End Sub
    Public Sub New(ByVal compilerError As CompilerError)
        ' Any exception is written to the console and swallowed. A failure in
        ' PopulateFromCompilerError leaves PreviousCompilerErrorInfo Nothing. A failure mid-loop
        ' keeps only the fixes added so far.
        Try
            PopulateFromCompilerError(compilerError)
            Me.PreviousCompilerErrorInfo = New ArrayList
            For Each compilerErrorFix As CompilerErrorFix In compilerError.TargetLine.Fixes.Contents
                Me.PreviousCompilerErrorInfo.Add(New CompilerErrorInfo(compilerErrorFix))
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
    Private Sub PopulateFromCompilerError(ByVal compilerError As CompilerError)
        With compilerError
            Me.CompilerError = .CompilerError
            Me.Fixed = .Fixed
            Me.FixMethod = .FixMethod
            ' A missing target or logical line leaves VBText empty and VBLineNbr 0 rather than
            ' failing the whole snapshot.
            Try
                Me.VBText = .TargetLine.LogicalLine.Text.Trim
                Me.VBLineNbr = .TargetLine.LogicalLine.LineNumber
            Catch
                Me.VBText = ""
                Me.VBLineNbr = 0
            End Try

            Try
                Me.TargetTextBefore = .TargetLine.Text
            Catch
                Me.TargetTextBefore = ""
            End Try
            ' With no fix applied, the after text equals the before text.
            Me.TargetTextAfter = Me.TargetTextBefore
        End With
    End Sub
    Public Property CompilerError() As System.CodeDom.Compiler.CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerError)
            m_CompilerError = Value
        End Set
    End Property
    Public Property Fixed() As Boolean
        Get
            Return m_Fixed
        End Get
        Set(ByVal Value As Boolean)
            m_Fixed = Value
        End Set
    End Property
    Public Property FixMethod() As FixMethod
        Get
            Return m_FixMethod
        End Get
        Set(ByVal Value As FixMethod)
            m_FixMethod = Value
        End Set
    End Property
    Public Property VBText() As String
        Get
            Return m_VBText
        End Get
        Set(ByVal Value As String)
            m_VBText = Value
        End Set
    End Property
    Public Property TargetTextBefore() As String
        Get
            Return m_TargetTextBefore
        End Get
        Set(ByVal Value As String)
            m_TargetTextBefore = Value
        End Set
    End Property
    Public Property TargetTextAfter() As String
        Get
            Return m_TargetTextAfter
        End Get
        Set(ByVal Value As String)
            m_TargetTextAfter = Value
        End Set
    End Property
    Public Property VBLineNbr() As Integer
        Get
            Return m_VBLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VBLineNbr = Value
        End Set
    End Property
    Public Property PreviousCompilerErrorInfo() As ArrayList
        Get
            Return m_PreviousCompilerErrorInfo
        End Get
        Set(ByVal Value As ArrayList)
            m_PreviousCompilerErrorInfo = Value
        End Set
    End Property


End Class
