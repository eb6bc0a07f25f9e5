''' <summary>
''' One in-memory file that holds all the script lines. It takes the place of a file on disk for a
''' script project.
''' </summary>
Public NotInheritable Class VBScriptFile
    Inherits VBFile

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal script() As String)
        Me.New()
        'vb.net Projects are a function of the files on disk, but Scripts are all one fake file
        'The directory for scripts is an empty string, since we send it the filename without a directory
        'If we set the directory here to the directory for the project file, the call to Name() with
        'no parameters below will add the directory into the name, and screw up the lookup in the database

        'This was causing scripts to get added again each time they are tested.
        FileName = "__scriptfile.vb"
        Lines = New ArrayList
        Id = ModDatabase.InsertOrFindFile(Directory, FileNameWithoutDirectory)
        Dim aLine As String
        ' Lines are added in script order. An empty script leaves Lines empty but still keeps the
        ' file record.
        For Each aLine In script
            Lines.Add(aLine)
        Next
    End Sub
    Private m_ConvertedText As String
    Property ConvertedText() As String
        Get
            Return m_ConvertedText
        End Get
        Set(ByVal Value As String)
            m_ConvertedText = Value
        End Set
    End Property

    Public Overrides Function IsVBScriptFile() As Boolean
        Return True
    End Function

    'This function puts all the code in the target lines into a single string. 
    'It is used once with the normal code, and again after the toplevel code is 
    'converted and moved to within the toplevel's class
    Public Sub WriteTargetLinesToConvertedText()
        ' Formatting runs before the text is gathered, so ConvertedText always holds the formatted
        ' lines.
        TargetLines.FormatLines()
        Dim aTargetLine As TargetLine = CType(TargetLines.First, TargetLine)
        Dim sb As New Text.StringBuilder
        ' Walks the linked target lines from First and ends every line, including the last, with
        ' CrLf. If First is Nothing, ConvertedText is an empty string.
        While Not IsNothing(aTargetLine)
            sb.Append(aTargetLine.Text)
            sb.Append(vbCrLf)
            aTargetLine = aTargetLine.NextTargetLine
        End While
        ConvertedText = sb.ToString
    End Sub
End Class
