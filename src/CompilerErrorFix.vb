''' <summary>
''' One attempted change to a target line: its text before and after, plus the used and available
''' line counts.
''' </summary>
Public NotInheritable Class CompilerErrorFix
    Inherits VBConverterObject
    Private m_CompilerError As CompilerError
    Private m_TextBefore As String
    Private m_TextAfter As String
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

    Public Property CompilerError() As CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As CompilerError)
            m_CompilerError = Value
        End Set
    End Property
    Public Property TextBefore() As String
        Get
            Return m_TextBefore
        End Get
        Set(ByVal Value As String)
            m_TextBefore = Value
        End Set
    End Property
    Public Property TextAfter() As String
        Get
            Return m_TextAfter
        End Get
        Set(ByVal Value As String)
            m_TextAfter = Value
        End Set
    End Property
    ''' <summary>
    ''' Field order is error number, file, line, error text, column, before text, after text, used
    ''' lines, available lines and fix method. Only the three free-text fields have whitespace
    ''' stripped. No field is quoted, so a comma inside one adds a column. CompilerError must be
    ''' set.
    ''' </summary>
    Public Function ExportLine() As String
        ExportLine = Me.CompilerError.CompilerError.ErrorNumber & "," & Me.CompilerError.CompilerError.FileName & "," & Me.CompilerError.CompilerError.Line & "," & _
            StripWhitespace(Me.CompilerError.CompilerError.ErrorText) & "," & Me.CompilerError.CompilerError.Column & "," & _
            StripWhitespace(Me.TextBefore) & "," & StripWhitespace(Me.TextAfter) & "," & _
            Me.NbrUsedLines & "," & Me.NbrAvailableLines & "," & _
            Me.CompilerError.FixMethod.ToString
    End Function
    ''' <summary>
    ''' The fix is stored before the conversion notes are updated from the parent error.
    ''' CompilerError must be set, or reading its Id throws.
    ''' </summary>
    Public Sub Update()
        ModDatabase.UpdateCompilerErrorForFix(Me)
        ModDatabase.UpdateConversionNotesFromCompilerError(CompilerError.Id)
    End Sub
End Class
