' Wraps one shared OLE DB connection with helpers that run stored procedures and SQL text. On top
' of these it records problems, compiler errors and conversion notes, keeps file, project and
' project-group rows, and reads back counts and summaries. ExecStoredProcedure is the central
' path: callers pass alternating parameter names and values, and get back an open reader only when
' the result has rows, otherwise Nothing. Nearly every public method first checks
' ModJSharp.TargetLanguage and, when it is JSharp, returns an empty value (0, an empty list or
' table, "" or Nothing) without touching the database. Con must be assigned and OpenDatabase
' called before any query runs. Three module-level caches fill lazily from the database and last
' for the life of the process.
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO

Public Module ModDatabase

    ''' <summary>
    ''' The single connection every command in this module runs on; nothing here creates it, so it
    ''' is only ever set through the Con property.
    ''' </summary>
    Private m_Con As OleDbConnection

    ''' <summary>
    ''' Cache of ProblemType.LongDescription text keyed by problem type id, filled one entry at a
    ''' time by GetDefaultLongDescription and never cleared.
    ''' </summary>
    Private m_LongDescriptions As New Hashtable
    ''' <summary>
    ''' Cache of severities keyed by problem type id, filled by GetSeverity from GetProblemSeverity
    ''' and never cleared.
    ''' </summary>
    Private m_Severities As New Hashtable
    ''' <summary>
    ''' Cache from trimmed, upper-cased compiler error code to its type id; GetCompilerErrorTypeId
    ''' empties and reloads it whenever it has to insert a new code.
    ''' </summary>
    Private m_CompilerErrorTypes As New Hashtable

    ''' <summary>
    ''' Assigning a connection here makes every later command in the module use it; the setter does
    ''' not open or close anything.
    ''' </summary>
    Public Property Con() As OleDbConnection
        Get
            Return m_Con
        End Get
        Set(ByVal Value As OleDbConnection)
            m_Con = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when no connection has been assigned; a failure while closing is shown in a
    ''' message box and swallowed, so the caller carries on.
    ''' </summary>
    Public Sub CloseDatabase()
        Try
            If Not m_Con Is Nothing Then
                m_Con.Close()
            End If
        Catch ex As Exception
            MsgBox("Error Closing Database: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the assigned connection; an error is only shown in a message box, so a failed open
    ''' surfaces later as failing commands rather than as an exception here.
    ''' </summary>
    Public Sub OpenDatabase()

        Try
            If Not m_Con Is Nothing Then
                m_Con.Open()
            End If
        Catch ex As Exception
            MsgBox("Error Opening Database: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs a text statement that returns no rows. For JSharp nothing runs; any error is reported
    ''' with the SQL text in a message box and swallowed, so the caller carries on either way.
    ''' </summary>
    Public Sub ExecSql(ByVal sql As String)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            Dim cmd As OleDbCommand
            cmd = New OleDbCommand(sql, m_Con)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error Executing Sql: " & sql & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Has no JSharp check and no error handling, so exceptions reach the caller; the returned
    ''' reader is open and must be closed by the caller, as each caller in this module does after
    ''' reading.
    ''' </summary>
    Public Function ExecSelect(ByVal sql As String) As OleDbDataReader
        Dim r As OleDbDataReader
        Dim cmd As OleDbCommand
        cmd = New OleDbCommand(sql, m_Con)
        r = cmd.ExecuteReader
        Return r
    End Function

    ''' <summary>
    ''' Records a project-level problem and then raises a ConversionProblem event on the project, so
    ''' listeners hear of every stored problem. An empty longDescription falls back to the problem
    ''' type's default text.
    ''' </summary>
    Public Sub InsertProjectProblem(ByVal p As VBProjectFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        Dim longDesc As String
        longDesc = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertProjectProblem", _
            "project_id", p.Id, "problem_type_id", problemTypeId, _
            "long_description", longDesc)
        p.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    ''' <summary>
    ''' Same as InsertProjectProblem but also stores the file id; the event is raised on the file's
    ''' owning project.
    ''' </summary>
    Public Sub InsertFileProblem(ByVal f As VBFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        Dim longDesc As String
        ' Both the row and the event are skipped for files that should not generate problems, so
        ' problem counts and events stay in step.
        If Not f.ShouldGenerateProblemsForFile Then Exit Sub
        longDesc = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertFileProblem", _
            "project_id", f.Project.Id, "problem_type_id", problemTypeId, _
            "file_id", f.Id, "long_description", longDesc)
        f.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    ''' <summary>
    ''' Line-level problem: besides project and file it stores the physical line number and the
    ''' trimmed text of that line.
    ''' </summary>
    Public Sub InsertLineProblem(ByVal l As LogicalLine, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        Dim longDesc As String
        ' As with file problems, lines in files that do not generate problems are ignored
        ' entirely.
        If Not l.File.ShouldGenerateProblemsForFile Then Exit Sub
        longDesc = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertLineProblem", "project_id", l.Project.Id, _
        "problem_type_id", problemTypeId, "file_id", l.File.Id, "line_number", l.PhysicalLine.LineNumber, "line", l.PhysicalLine.Text.Trim, _
        "long_description", longDesc)
        l.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    ''' <summary>
    ''' A non-empty passed text wins, otherwise the cached default for the type is used. Example: ""
    ''' gives the ProblemType default; "Custom text" is returned unchanged. The text must not be
    ''' Nothing, since its Length is read.
    ''' </summary>
    Private Function GetLongDescription(ByVal descPassed As String, ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        Dim longDesc As String
        If descPassed.Length > 0 Then
            longDesc = descPassed
        Else
            longDesc = GetDefaultLongDescription(problemTypeId)
        End If
        Return longDesc
    End Function

    ''' <summary>
    ''' Replaces every #NAME# placeholder in the type's default text with name; a default of
    ''' "Variable #NAME# is unused" with name "x" would give "Variable x is unused".
    ''' </summary>
    Public Function SubstituteLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes, ByVal name As String) As String
        Dim s, longDesc As String
        s = GetDefaultLongDescription(problemTypeId)
        longDesc = Replace(s, "#NAME#", name)
        Return longDesc
    End Function

    ''' <summary>
    ''' The first request for a type id queries the ProblemType table and caches the text; later
    ''' requests come from the cache. For JSharp "" is returned and the cache is left untouched.
    ''' </summary>
    Private Function GetDefaultLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        Dim longDesc As String

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return ""
        End If
        If m_LongDescriptions.ContainsKey(problemTypeId) = False Then
            ' The problem type id is written into the SQL text as its numeric enum value.
            Dim r As OleDbDataReader = ModDatabase.ExecSelect("select LongDescription from ProblemType where Id = " & problemTypeId)
            r.Read()
            Dim s As String = r.GetString(0)
            r.Close()
            m_LongDescriptions.Add(problemTypeId, s)
        End If
        longDesc = m_LongDescriptions(problemTypeId)
        Return longDesc
    End Function

    ''' <summary>
    ''' Caches the severity per type id on first request. For JSharp the value cached is Low,
    ''' because GetProblemSeverity returns Low without a query.
    ''' </summary>
    Public Function GetSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        If m_Severities.ContainsKey(problemTypeId) = False Then
            m_Severities.Add(problemTypeId, GetProblemSeverity(problemTypeId))
        End If
        ' Hashtable stores the value as Object, so it is cast back to the enum here.
        GetSeverity = CType(m_Severities.Item(problemTypeId), ModProblemSeverity.ProblemSeverity)
    End Function

    ''' <summary>
    ''' Returns CompilerErrorTable objects for the ids returned by GetLineFixHistory; an empty list
    ''' for JSharp, when there are no rows, or after an error.
    ''' </summary>
    Public Function GetLineFixHistory(ByVal compilerErrorId As Integer) As ArrayList
        Dim a As New ArrayList

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return a
        End If

        Dim r As OleDbDataReader
        Try
            r = ModDatabase.ExecStoredProcedure("GetLineFixHistory", _
              "compiler_error_id", compilerErrorId)
            If r Is Nothing Then Return a
            ' The ids are collected and the reader closed before any CompilerErrorTable is built,
            ' so the reader is no longer open while those objects are created.
            Dim a2 As New ArrayList
            While r.Read
                a2.Add(r.GetInt32(0))
            End While
            r.Close()

            For Each i As Integer In a2
                a.Add(New CompilerErrorTable(i))
            Next
            Return a
        Catch ex As Exception
            HandleException(ex)
            Try
                r.Close()
            Catch
            End Try
            Return a
        End Try
    End Function

    ''' <summary>
    ''' Reads the first column of the first row as an integer and casts it to the severity enum; for
    ''' JSharp it returns Low without a query.
    ''' </summary>
    Private Function GetProblemSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return ModProblemSeverity.ProblemSeverity.Low
        End If

        r = ModDatabase.ExecStoredProcedure("GetProblemSeverity", _
          "problem_type_id", problemTypeId)
        r.Read()
        Dim s As Integer = r.GetInt32(0)
        r.Close()
        Return CType(s, ModProblemSeverity.ProblemSeverity)
    End Function

    ''' <summary>
    ''' Trims the text, doubles every single quote and wraps it in quotes: " O'Brien " becomes
    ''' 'O''Brien'.
    ''' </summary>
    Private Function SqlString(ByVal s As String) As String
        Return "'" & s.Trim.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Maps each severity description to the number of problems in the given problem set; the
    ''' grouping gives one row per description, so Add never meets a duplicate key from this query.
    ''' </summary>
    Public Function ProblemsBySeverity(ByVal problemSetId As Integer) As System.Collections.Hashtable
        Dim h As New Hashtable
        Dim r As OleDbDataReader
        r = ExecSelect("SELECT ps.description, count(*) " & _
         "FROM ProblemSeverity ps, Problem p " & _
         ", problemtype pt where(pt.id = p.problemtypeid) " & _
         "and pt.problemseverityid=ps.id" & _
         " and p.problemsetid=" & problemSetId & _
         " group by ps.description")
        Do While r.Read
            h.Add(r.GetString(0), r.GetInt32(1))
        Loop
        r.Close()
        Return h
    End Function

    ''' <summary>
    ''' Counts problems per file in a problem set, busiest first. The first five files keep their
    ''' own entries and the rest are summed under "Other"; rows with an empty file name are excluded
    ''' by the query.
    ''' </summary>
    Public Function ProblemsByFile(ByVal problemSetId As Integer) As System.Collections.Hashtable
        Dim h As New Hashtable
        Dim r As OleDbDataReader
        r = ExecSelect("SELECT file,count(*) from problem" & _
            " where len(file) > 0 and problemsetid=" & problemSetId & _
            " group by file  order by count(*) desc")
        Dim i As Integer = 0
        Dim other As Integer = 0
        Do While r.Read
            i += 1
            ' Example: counts 9, 7, 5, 4, 3, 2, 1 give five named entries and Other = 3; with five
            ' or fewer files no Other entry is added.
            If i > 5 Then
                other += r.GetInt32(1)
            Else
                h.Add(r.GetString(0), r.GetInt32(1))
            End If
        Loop
        r.Close()
        If other > 0 Then
            h.Add("Other", other)
        End If
        Return h
    End Function

    ''' <summary>
    ''' Same top-five-plus-Other shape as ProblemsByFile, grouped by the problem type's short
    ''' description and joined through problemtype.
    ''' </summary>
    Public Function ProblemsByType(ByVal problemSetId As Integer) As System.Collections.Hashtable
        Dim h As New Hashtable
        Dim r As OleDbDataReader
        r = ModDatabase.ExecSelect("SELECT pt.shortdescription,count(*) from problem p, problemtype pt" & _
            " where problemsetid=" & problemSetId & _
            " and p.problemtypeid = pt.id" & _
            " group by pt.shortdescription order by count(*) desc")
        Dim i As Integer = 0
        Dim other As Integer = 0
        Do While r.Read
            i += 1
            If i > 5 Then
                other += r.GetInt32(1)
            Else
                h.Add(r.GetString(0), r.GetInt32(1))
            End If
        Loop
        r.Close()
        If other > 0 Then
            h.Add("Other", other)
        End If
        Return h
    End Function

    ''' <summary>
    ''' Runs a stored procedure and returns all its rows in a DataTable, or Nothing after reporting
    ''' an error through HandleException.
    ''' </summary>
    Public Function ExecStoredProcedureReturnDataTable(ByVal procName As String, ByVal ParamArray parms() As Object) As DataTable
        Try
            Dim cmd As New OleDbCommand(procName, m_Con)
            cmd.CommandType = CommandType.StoredProcedure
            Dim i As Integer
            ' parms is a flat list of name, value pairs: ("project_id", 5, "file_id", 7) adds two
            ' parameters. With no parms UBound is -1 and the loop does not run. OLE DB binds these
            ' by position, so pairs must follow the procedure's parameter order.
            For i = 0 To UBound(parms) Step 2
                cmd.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            Dim adapter As New OleDbDataAdapter(cmd)
            Dim t As New DataTable
            adapter.Fill(t)
            Return t
        Catch ex As Exception
            HandleException(ex)
            Dim j As Integer = 0
            Dim s As String
            For Each s In parms
                j += 1
            Next
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataTable from a SQL text query; on any error it returns Nothing without reporting
    ''' anything.
    ''' </summary>
    Public Function ExecSqlReturnDataTable(ByVal sql As String) As DataTable
        Dim t As DataTable
        Try
            Dim cmd As New OleDbCommand(sql, m_Con)
            cmd.CommandType = System.Data.CommandType.Text
            Dim adapter As New OleDbDataAdapter(cmd)
            t = New DataTable
            adapter.Fill(t)
            Return t
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Central call used by most methods here. It returns an open reader only when the result has
    ''' rows; otherwise it closes the reader and returns Nothing. Inserts, updates and deletes
    ''' therefore normally return Nothing and their callers ignore the result.
    ''' </summary>
    Public Function ExecStoredProcedure(ByVal procName As String, ByVal ParamArray parms() As Object) As OleDbDataReader
        Try
            Dim cmd As New OleDbCommand(procName, m_Con)
            Dim r As OleDbDataReader
            cmd.CommandType = CommandType.StoredProcedure
            Dim i As Integer
            ' Same name, value pairing as ExecStoredProcedureReturnDataTable: even indexes are
            ' names, the following odd index is the value.
            For i = 0 To UBound(parms) Step 2
                cmd.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            r = cmd.ExecuteReader
            If r.HasRows = False Then
                r.Close()
                Return Nothing
            Else
                Return r
            End If
        Catch ex As Exception
            ' Errors go to HandleException and the result is Nothing, the same as an empty result,
            ' so callers cannot tell a failure from no rows.
            HandleException(ex)
            Dim j As Integer = 0
            Dim s As String
            For Each s In parms
                j += 1
            Next
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the id of the file's row, creating the row when FindFile reports 0; 0 is the
    ''' not-found value throughout these lookups.
    ''' </summary>
    Public Function InsertOrFindFile(ByVal directory As String, ByVal fileName As String) As Integer
        Dim id As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        id = ModDatabase.FindFile(directory, fileName)
        If id = 0 Then
            id = ModDatabase.InsertFile(directory, fileName)
        End If
        Return id
    End Function

    ''' <summary>
    ''' Looks a file up by its full path and returns the first column of the first row, or 0 when
    ''' there is no row or for JSharp. After an error shown in a message box the function falls
    ''' through and returns the Integer default of 0.
    ''' </summary>
    Public Function FindFile(ByVal directory As String, ByVal fileName As String) As Integer
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            Dim id As Integer, r As OleDbDataReader
            Dim lFileName As String
            lFileName = MakeFullFileName(directory, fileName)
            r = ExecStoredProcedure("FindFile", "fileName", lFileName)
            If r Is Nothing Then Return 0
            If r.HasRows = False Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Joins directory and file name with exactly one backslash: "C:\src " with "a.vb" and
    ''' "C:\src\" with "a.vb" both give "C:\src\a.vb". An empty directory gives "\a.vb".
    ''' </summary>
    Private Function MakeFullFileName(ByVal directory As String, ByVal fileName As String) As String
        Dim s As String
        s = directory.Trim
        If Right(s, 1) <> "\" Then
            s = s & "\"
        End If
        s = s & fileName
        Return s
    End Function

    ''' <summary>
    ''' Stores both the full path and the bare file name, then reads the new id back with FindFile
    ''' rather than from the insert's result.
    ''' </summary>
    Public Function InsertFile(ByVal directory As String, ByVal fileName As String) As Integer
        Dim s As String
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            s = MakeFullFileName(directory, fileName)
            ExecStoredProcedure("InsertFile", "fileName", s, _
              "fileNameWithoutDirectory", fileName)
            Return FindFile(directory, fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Uses the project's FileName as the lookup key; a 0 from FindProject leads to InsertProject,
    ''' which returns the new id.
    ''' </summary>
    Public Function InsertOrFindProject(ByVal p As VBProjectFile) As Integer
        Dim id As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        id = FindProject(p.FileName())
        If id = 0 Then
            id = InsertProject(p)
        End If
        Return id
    End Function

    ''' <summary>
    ''' String overload of the same find-then-insert step, keyed on the given file name.
    ''' </summary>
    Public Function InsertOrFindProject(ByVal fileName As String) As Integer
        Dim id As Integer

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0

        id = FindProject(fileName)
        If id = 0 Then
            id = InsertProject(fileName)
        End If
        Return id
    End Function

    ''' <summary>
    ''' Returns the id of the project with this name, or 0 when none is found, for JSharp, or after
    ''' an error shown in a message box.
    ''' </summary>
    Public Function FindProject(ByVal fileName As String) As Integer
        Dim id As Integer, r As OleDbDataReader

        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            r = ExecStoredProcedure("FindProject", "projectName", fileName)
            If r Is Nothing Then Return 0
            If r.HasRows = False Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Like FindProject but passes the name to the FindProjectWithoutDirectory procedure, for
    ''' callers that have only the bare name.
    ''' </summary>
    Public Function FindProjectWithoutDirectory(ByVal fileName As String) As Integer
        Dim id As Integer, r As OleDbDataReader

        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            r = ExecStoredProcedure("FindProjectWithoutDirectory", "projectName", fileName)
            If r Is Nothing Then Return 0
            If r.HasRows = False Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Stores the project's full and bare names, then returns the id found again by full name.
    ''' </summary>
    Public Function InsertProject(ByVal p As VBProjectFile) As Integer
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            ExecStoredProcedure("InsertProject", "projectName", p.FileName, _
              "projectNameWithoutDirectory", p.FileNameWithoutDirectory)
            Return FindProject(p.FileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Derives the bare name as the text after the last backslash: "C:\work\App.vbp" gives
    ''' "App.vbp", and a name without a backslash is used whole.
    ''' </summary>
    Public Function InsertProject(ByVal fileName As String) As Integer
        Dim fa() As String, sfn As String

        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            fa = Split(fileName, "\")
            sfn = fa(UBound(fa))
            ExecStoredProcedure("InsertProject", "projectName", fileName, _
              "projectNameWithoutDirectory", sfn)
            Return FindProject(fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns the integers from the first column of GetProjectFileRelations for the project; an
    ''' empty list when there are no rows or for JSharp.
    ''' </summary>
    Public Function GetProjectFileRelations(ByVal projectId As Integer) As ArrayList
        Dim a As New ArrayList

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return a
        End If
        Dim dr As OleDbDataReader

        dr = ExecStoredProcedure("GetProjectFileRelations", "project_id", projectId)

        If dr Is Nothing Then
            GetProjectFileRelations = a
            Exit Function
        End If

        While dr.Read
            a.Add(dr.GetInt32(0))
        End While

        dr.Close()
        Return a
    End Function

    ''' <summary>
    ''' Links a file to a project; errors are shown in a message box and swallowed.
    ''' </summary>
    Public Sub InsertProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            ExecStoredProcedure("InsertProjectFile", _
              "project_id", projectId, "file_id", fileId)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a file's link to a project; errors are shown in a message box and swallowed.
    ''' </summary>
    Public Sub DeleteProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            ExecStoredProcedure("DeleteProjectFile", _
              "projectId", projectId, "fileId", fileId)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub LoadData()
        ' Loading data here only means loading ProgramOptions.
        ProgramOptions.Load()
    End Sub

    ''' <summary>
    ''' Clears the stored problems of one project, usually before a new run records them again.
    ''' </summary>
    Public Sub DeleteExistingVBCodeProblems(ByVal projectId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        ExecStoredProcedure("DeleteProjectProblems", _
          "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Clears the stored conversion notes of one project.
    ''' </summary>
    Public Sub DeleteExistingConversionNotes(ByVal projectId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        ExecStoredProcedure("DeleteProjectConversionNotes", _
          "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Clears the stored compiler errors of one project.
    ''' </summary>
    Public Sub DeleteExistingCompilerErrors(ByVal projectId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        ExecStoredProcedure("DeleteProjectCompilerErrors", _
          "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Turns every row of a procedure's result into a Hashtable of column name to value, in reader
    ''' order. The list is empty for JSharp, when there are no rows, or after an error, in which
    ''' case the rows read so far are returned.
    ''' </summary>
    Public Function ExecStoredProcedureReturnRows(ByVal procName As String, ByVal ParamArray parms() As Object) As ArrayList
        Dim a As New ArrayList
        Dim r As OleDbDataReader

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return a
        End If

        Try
            ' parms is passed on as the whole ParamArray array, so the name, value pairs reach
            ' ExecStoredProcedure unchanged.
            r = ExecStoredProcedure(procName, parms)
            If r Is Nothing Then
                Return a
            End If
            If r.HasRows = False Then
                r.Close()
                Return a
            End If
            While r.Read
                Dim h As New Hashtable
                Dim i As Integer
                For i = 0 To r.FieldCount - 1
                    h.Add(r.GetName(i), r.GetValue(i))
                Next
                a.Add(h)
            End While
            r.Close()
            Return a
        Catch ex As Exception
            HandleException(ex)
            Return a
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row for the id; an unknown id gives an empty list, and indexing it throws,
    ''' so callers must pass an existing id.
    ''' </summary>
    Public Function GetProblem(ByVal problemId As Integer) As Hashtable
        GetProblem = ModDatabase.ExecStoredProcedureReturnRows("GetProblem", _
          "problem_id", problemId)(0)
    End Function

    ''' <summary>
    ''' Same first-row rule as GetProblem: the compiler error id must exist or indexing the empty
    ''' list throws.
    ''' </summary>
    Public Function GetCompilerError(ByVal compilerErrorId As Integer) As Hashtable
        GetCompilerError = ModDatabase.ExecStoredProcedureReturnRows("GetCompilerError", _
          "compiler_error_id", compilerErrorId)(0)
    End Function

    ''' <summary>
    ''' Reads the ConversionNote row directly by id; Nothing when no row matches.
    ''' </summary>
    Public Function GetNote(ByVal noteId As Integer) As Hashtable
        GetNote = GetRow("ConversionNote", noteId)
    End Function

    ''' <summary>
    ''' Fills a DataSet with every result set of the SQL text; Nothing after an error reported
    ''' through HandleException.
    ''' </summary>
    Public Function ExecSqlReturnDataset(ByVal sql As String) As DataSet
        Dim cmd As OleDbCommand
        Dim a As OleDbDataAdapter
        Dim ds As DataSet

        Try
            cmd = New OleDbCommand(sql, m_Con)
            a = New OleDbDataAdapter
            ds = New DataSet
            a.SelectCommand = cmd
            a.Fill(ds)
            Return ds
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps a compiler error code to its type id, creating the type row the first time a code is
    ''' seen. The lookup ignores case and surrounding spaces, so " x12 " and "X12" share one id; the
    ''' code is passed to the insert as given.
    ''' </summary>
    Public Function GetCompilerErrorTypeId(ByVal errorCode As String, ByVal isWarning As Boolean) As Integer
        Dim r As OleDbDataReader
        Try
            ' The loop ends when the code is found in the cache, or after one insert that did not
            ' make it appear. After an insert the cache is emptied and reloaded from the database,
            ' with codes trimmed and upper-cased as they are loaded.
            Dim inserted As Boolean = False
            While True
                If m_CompilerErrorTypes.Count = 0 Then
                    r = ExecStoredProcedure("GetCompilerErrorTypes")
                    Do While Not r Is Nothing AndAlso r.Read
                        ' Rows whose id is 0 are left out, so 0 never appears as a cached id and
                        ' can safely mean "not found".
                        Dim id As Integer = r.GetValue(0)
                        If id <> 0 Then
                            Dim code As String = r.GetValue(1)
                            m_CompilerErrorTypes(code.Trim.ToUpper) = id
                        End If
                    Loop
                    If Not r Is Nothing Then r.Close()
                End If
                If m_CompilerErrorTypes.ContainsKey(errorCode.Trim.ToUpper) Then
                    GetCompilerErrorTypeId = CType(m_CompilerErrorTypes(errorCode.Trim.ToUpper), Integer)
                    Exit Function
                End If
                ' A code that is still missing after one insert and reload gives 0 instead of
                ' looping again.
                If inserted Then Return 0
                inserted = True
                ExecStoredProcedure("InsertCompilerErrorType", _
                  "error_code", errorCode, _
                  "is_warning", isWarning)
                ' Replacing the table leaves Count at 0, which makes the next pass reload all
                ' codes including the one just inserted.
                m_CompilerErrorTypes = New Hashtable
            End While
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the integer in the first column of GetIdentity's first row. With no rows the reader
    ''' is Nothing, the Read call fails, and HandleException is called before 0 is returned.
    ''' </summary>
    Public Function GetIdentity() As Integer
        Dim r As OleDbDataReader
        Dim id As Integer

        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            r = ExecStoredProcedure("GetIdentity")
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Stores one compiler error with its project, VB file, pass number, position, codes and texts,
    ''' and returns the new row's id.
    ''' </summary>
    Public Function InsertCompilerError(ByVal ce As CompilerError) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If
        If ce Is Nothing Then
            Stop
            Return 0
        End If

        ' Resolving the type id first may insert a new compiler error type row before the error
        ' itself is stored.
        Dim cetId As Integer = GetCompilerErrorTypeId(ce.CompilerError.ErrorNumber, ce.CompilerError.IsWarning)
        Dim r As OleDbDataReader
        ' 0 is stored as the file id when the error has no VB file.
        Dim vbFileId As Integer = 0
        If Not ce.VBFile() Is Nothing Then
            vbFileId = ce.VBFile().Id
        End If

        Dim vbLineNumber As Integer = 0
        Dim vbLineText As String = ""
        ' Reaching the original line can throw anywhere along the chain; any failure stores 0 and
        ' "" for the VB line instead of stopping the insert.
        Try
            If Not ce.TargetLine Is Nothing Then
                If Not ce.TargetLine.LogicalLine Is Nothing Then
                    vbLineNumber = ce.TargetLine.LogicalLine.OriginalLineNumber
                    vbLineText = ce.TargetLine.LogicalLine.PhysicalLine.Text.Trim
                End If
            End If
        Catch
            vbLineNumber = 0
            vbLineText = ""
        End Try

        Try
            ExecStoredProcedure("InsertCompilerError", _
                  "project_id", ce.Project.Id, _
                  "file_id", vbFileId, _
                  "compiler_error_type_id", cetId, _
                  "pass_nbr", ce.Project.Compiler.PassNbr, _
                  "col", ce.CompilerError.Column, _
                  "error_number", ce.CompilerError.ErrorNumber, _
                  "error_text", ce.CompilerError.ErrorText, _
                  "file_name", ce.CompilerError.FileName, _
                  "is_warning", ce.CompilerError.IsWarning, _
                  "line_nbr", ce.CompilerError.Line, _
                  "vb_line_nbr", vbLineNumber, _
                  "vb_line_text", vbLineText, _
                  "line_text", IIf(ce.LineText() Is Nothing, "", Trim(ce.LineText())) _
                )

            ' The new id is taken as the largest compiler error id through GetMaxCompilerError and
            ' GetInt, which gives 0 when there is no row.
            r = ExecStoredProcedure("GetMaxCompilerError")
            Return GetInt(r)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Saves how a compiler error was fixed: the fix method, the before and after text passed
    ''' through StripWhitespace, and the used and available line counts. Errors go to
    ''' HandleException.
    ''' </summary>
    Public Sub UpdateCompilerErrorForFix(ByVal c As CompilerErrorFix)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            ExecStoredProcedure("UpdateCompilerErrorForFix", _
                "compiler_error_id", c.CompilerError.Id, _
                "fix_method", c.CompilerError.FixMethod, _
                "before_line_text", StripWhitespace(c.TextBefore), _
                "after_line_text", StripWhitespace(c.TextAfter), _
                "nbr_used_lines", c.NbrUsedLines, _
                "nbr_available_lines", c.NbrAvailableLines)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a note from the stored compiler error row, copying its file, project, line numbers
    ''' and texts, and sets the flag so UpdateConversionNotesFromCompilerError keeps those lines
    ''' current.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            Dim cet As CompilerErrorTable
            cet = New CompilerErrorTable(compilerErrorId)
            If cet Is Nothing Then
                Stop
            End If
            InsertConversionNote(conversionNoteTypeId, compilerErrorId, _
                cet.FileId, cet.ProjectId, cet.LineNbr, _
                cet.BeforeLineText, cet.AfterLineText, cet.VBLineNbr, cet.VBLineText, True)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the two-argument overload, except the given after-line text replaces the compiler
    ''' error's own.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer, ByVal afterLineText As String)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            Dim cet As CompilerErrorTable
            cet = New CompilerErrorTable(compilerErrorId)
            If cet Is Nothing Then
                Stop
            End If
            InsertConversionNote(conversionNoteTypeId, compilerErrorId, _
                cet.FileId, cet.ProjectId, cet.LineNbr, _
                cet.BeforeLineText, afterLineText, cet.VBLineNbr, cet.VBLineText, True)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full form used by the other overloads. Nothing texts become "" before being passed, and
    ''' getLinesFromCompilerError decides whether later refreshes may overwrite this note's line
    ''' data.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer, _
            ByVal fileId As Integer, ByVal projectId As Integer, ByVal lineNbr As Integer, _
            ByVal beforeLineText As String, ByVal afterLineText As String, _
            ByVal vbLineNbr As Integer, ByVal vbLineText As String, _
            ByVal getLinesFromCompilerError As Boolean)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            If beforeLineText Is Nothing Then beforeLineText = ""
            If afterLineText Is Nothing Then afterLineText = ""
            If vbLineText Is Nothing Then vbLineText = ""
            ExecStoredProcedure("InsertConversionNote", _
                "conversion_note_type_id", conversionNoteTypeId, _
                "compiler_error_id", compilerErrorId, _
                "file_id", fileId, _
                "project_id", projectId, _
                "line_nbr", lineNbr, _
                "before_line_text", beforeLineText, _
                "after_line_text", afterLineText, _
                "vb_line_nbr", vbLineNbr, _
                "vb_line_text", vbLineText, _
                "get_lines_from_compiler_error", getLinesFromCompilerError)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the compiler error row and copies its line number and texts into every note linked
    ''' to it whose GetLinesFromCompilerError flag is True; notes created with the flag False keep
    ''' their own lines.
    ''' </summary>
    Public Sub UpdateConversionNotesFromCompilerError(ByVal compilerErrorId As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            Dim cet As CompilerErrorTable = New CompilerErrorTable(compilerErrorId)
            Dim h As Hashtable
            For Each h In ExecStoredProcedureReturnRows("GetConversionNotesForCompilerError", "compiler_error_id", compilerErrorId)
                If h("GetLinesFromCompilerError") = True Then
                    UpdateConversionNoteLineData(CType(h("Id"), Integer), cet.LineNbr, cet.BeforeLineText, cet.AfterLineText, cet.VBLineNbr, cet.VBLineText)
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites a note's line number and texts; Nothing texts are stored as "".
    ''' </summary>
    Public Sub UpdateConversionNoteLineData(ByVal conversionNoteId As Integer, ByVal lineNbr As Integer, ByVal beforeLineText As String, ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            If beforeLineText Is Nothing Then beforeLineText = ""
            If afterLineText Is Nothing Then afterLineText = ""
            If vbLineText Is Nothing Then vbLineText = ""
            ExecStoredProcedure("UpdateConversionNoteLineData", _
             "conversion_note_id", conversionNoteId, _
             "line_nbr", lineNbr, _
             "before_line_text", beforeLineText, _
             "after_line_text", afterLineText, _
             "vb_line_nbr", vbLineNbr, _
             "vb_line_text", vbLineText)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the final pass number for a project; errors go to HandleException.
    ''' </summary>
    Public Sub UpdateProjectFinalPassNbr(ByVal projectId As Integer, ByVal finalPassNbr As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If

            ExecStoredProcedure("UpdateProjectFinalPassNbr", _
              "project_id", projectId, "final_pass_nbr", finalPassNbr)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row as an integer and closes the reader. It returns 0
    ''' for JSharp, a Nothing reader, no rows, or an error such as a NULL or non-integer value.
    ''' </summary>
    Public Function GetInt(ByVal r As OleDbDataReader) As Integer
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Return 0
            End If

            If r Is Nothing Then
                Return 0
            End If
            If r.HasRows = False Then
                r.Close()
                Return 0
            End If
            r.Read()
            Dim i As Integer = r.GetInt32(0)
            r.Close()
            Return i
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Like the other GetNbr functions below, this runs a counting procedure and returns its single
    ''' integer through GetInt, so a missing row reads as 0.
    ''' </summary>
    Public Function GetNbrCompilerErrors(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrCompilerErrors", _
          "project_id", projectId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of compiler errors for one file of a project, 0 when the procedure returns no row.
    ''' </summary>
    Public Function GetNbrCompilerErrorsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrCompilerErrorsForFile", _
          "project_id", projectId, "file_id", fileId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of problems for one file of a project, read through GetInt.
    ''' </summary>
    Public Function GetNbrProblemsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrProblemsForFile", _
          "project_id", projectId, "file_id", fileId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of conversion notes for one file of a project, read through GetInt.
    ''' </summary>
    Public Function GetNbrNotesForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrNotesForFile", _
          "project_id", projectId, "file_id", fileId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of conversion notes for the whole project.
    ''' </summary>
    Public Function GetNbrNotes(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrNotes", _
          "project_id", projectId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of problems for the whole project.
    ''' </summary>
    Public Function GetNbrProblems(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrProblems", _
          "project_id", projectId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Count of problems the GetNbrCriticalProblems procedure selects for the project.
    ''' </summary>
    Public Function GetNbrCriticalProblems(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return 0
        End If

        r = ExecStoredProcedure("GetNbrCriticalProblems", _
          "project_id", projectId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Stores a file's line counts, accuracy percentage and note, problem and error counts in one
    ''' call. There is no error handling, so HandleException inside ExecStoredProcedure is the only
    ''' report.
    ''' </summary>
    Public Sub UpdateFile(ByVal fileId As Integer, ByVal vbLinesOfCode As Integer, ByVal csLinesOfCode As Integer, _
        ByVal csLinesInError As Integer, ByVal pctAccurate As Double, ByVal notes As Integer, _
        ByVal problems As Integer, ByVal errors As Integer)

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        ExecStoredProcedure("UpdateFile", _
          "file_id", fileId, _
          "vb_lines_of_code", vbLinesOfCode, _
          "cs_lines_of_code", csLinesOfCode, _
          "cs_lines_in_error", csLinesInError, _
          "pct_accurate", pctAccurate, _
          "nbr_notes", notes, _
          "nbr_problems", problems, _
          "nbr_errors", errors)
    End Sub

    ''' <summary>
    ''' Adds two display columns to each file row: names ending in ".vb", in any case, get Action
    ''' "Convert" and Image_Index 0, and every other file gets "Copy" and 9. Example: "Form1.vb"
    ''' becomes Convert and "Module1.bas" becomes Copy.
    ''' </summary>
    Public Function GetFileSummary(ByVal projectId As Integer) As ArrayList
        Dim a2 As ArrayList

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
            Return New ArrayList
        End If

        a2 = ExecStoredProcedureReturnRows("GetFileSummary", _
           "project_id", projectId)
        Dim h As Hashtable
        For Each h In a2
            If UCase(h("NameWithoutDirectory")) Like "*.VB" Then
                h("Action") = "Convert"
                h("Image_Index") = 0
            Else
                h("Action") = "Copy"
                h("Image_Index") = 9
            End If
        Next
        Return a2
    End Function

    ''' <summary>
    ''' Stores one VB line number and text with its paired cs line number and text.
    ''' </summary>
    Public Sub InsertSideBySideCode(ByVal vbLineNbr As Integer, ByVal vbLineText As String, ByVal csLineNbr As Integer, ByVal csLineText As String)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        Try
            ExecStoredProcedure("InsertSideBySideCode", _
                "vb_line_nbr", vbLineNbr, _
                "vb_line_text", vbLineText, _
                "cs_line_nbr", csLineNbr, _
                "cs_line_text", csLineText)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls DeleteSideBySideCode with no parameters; errors go to HandleException.
    ''' </summary>
    Public Sub DeleteSideBySideCode()
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then
                Exit Sub
            End If
            ExecStoredProcedure("DeleteSideBySideCode")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the group and returns the id found again by name; if several groups share the name,
    ''' GetInt returns the first row's id.
    ''' </summary>
    Public Function InsertProjectGroup(ByVal name As String) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroup", _
          "group_name", name)
        Return GetProjectGroupNamed(name)
    End Function

    ''' <summary>
    ''' Returns the rows of GetProjectGroups as Hashtables; the JSharp check happens inside
    ''' ExecStoredProcedureReturnRows.
    ''' </summary>
    Public Function GetProjectGroups() As ArrayList
        Return ExecStoredProcedureReturnRows("GetProjectGroups")
    End Function

    ''' <summary>
    ''' Deletes one row by id from the named table; the table name and id are written straight into
    ''' the SQL text, and errors go to HandleException.
    ''' </summary>
    Public Sub DeleteRow(ByVal tableName As String, ByVal id As Integer)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String
            Dim cmd As OleDbCommand

            sql = "delete from " & tableName & " where id=" & id
            cmd = New OleDbCommand(sql, m_Con)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every row of the named table in one statement.
    ''' </summary>
    Public Sub DeleteAllRows(ByVal tableName As String)
        Try
            If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String
            Dim cmd As OleDbCommand

            sql = "delete from " & tableName
            cmd = New OleDbCommand(sql, m_Con)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the row with this id as column name to value, Nothing when no row matches, and an
    ''' empty Hashtable for JSharp. Values are read through typed getters chosen by the OLE DB type
    ''' name, with GetValue for any other type.
    ''' </summary>
    Public Function GetRow(ByVal tableName As String, ByVal id As Integer) As Hashtable
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim r As OleDbDataReader
        Dim h As Hashtable

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return New Hashtable
        sql = "select * from " & tableName & " where id=" & id
        cmd = New OleDbCommand(sql, m_Con)
        r = cmd.ExecuteReader
        If r.HasRows = False Then
            r.Close()
            Return Nothing
        End If
        r.Read()
        h = New Hashtable
        Dim i As Integer
        For i = 0 To r.FieldCount - 1
            Dim name, s As String
            Dim o As Object

            name = r.GetName(i)
            ' When a typed getter fails, for example on a NULL column, GetValue is used, so NULL
            ' values come back as DBNull rather than throwing.
            Try
                s = r.GetDataTypeName(i).ToUpper
                Select Case (s)
                    Case "DBTYPE_I4"
                        o = r.GetInt32(i)
                    Case "DBTYPE_WVARCHAR"
                        o = r.GetString(i)
                    Case "DBTYPE_WLONGVARCHAR"
                        o = r.GetString(i)
                    Case "DBTYPE_BOOL"
                        o = r.GetBoolean(i)
                    Case Else
                        o = r.GetValue(i)
                End Select
            Catch
                o = r.GetValue(i)
            End Try
            h.Add(name, o)
        Next
        r.Close()
        Return h
    End Function

    ''' <summary>
    ''' Returns the existing group's id, or creates the group when the lookup gives 0.
    ''' </summary>
    Public Function GetOrInsertProjectGroupNamed(ByVal name As String) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim id As Integer
        id = GetProjectGroupNamed(name)
        If id <> 0 Then
            Return id
        End If
        Return InsertProjectGroup(name)
    End Function

    ''' <summary>
    ''' Returns the id of the group with this name, or 0 when none exists.
    ''' </summary>
    Public Function GetProjectGroupNamed(ByVal name As String) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetProjectGroupNamed", _
          "group_name", name)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Returns each project row of the group as a Hashtable.
    ''' </summary>
    Public Function GetProjectsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return New ArrayList
        Dim a2 As ArrayList

        a2 = ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", _
          "project_group_id", projectGroupId)
        Return a2
    End Function

    ''' <summary>
    ''' Same procedure as GetProjectsInProjectGroup, keeping only each row's "Id" value.
    ''' </summary>
    Public Function GetProjectIdsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        Dim a As New ArrayList
        Dim a2 As ArrayList

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return a

        a2 = ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", _
          "project_group_id", projectGroupId)
        Dim h As Hashtable
        For Each h In a2
            a.Add(h("Id"))
        Next
        Return a
    End Function

    ''' <summary>
    ''' Reads the Project row by id through GetRow, so a missing project gives Nothing.
    ''' </summary>
    Public Function GetProject(ByVal projectId As Integer) As Hashtable
        Return GetRow("Project", projectId)
    End Function

    ''' <summary>
    ''' Finds or creates the project by file name, then links it to the group and returns the
    ''' project id.
    ''' </summary>
    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim projectId As Integer
        projectId = InsertOrFindProject(projectFileName)
        Return InsertProjectGroupProject(projectGroupId, projectId)
    End Function

    ''' <summary>
    ''' Finds the project by file name, creating its row if needed, then returns its link row in the
    ''' group or Nothing.
    ''' </summary>
    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Hashtable
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return New Hashtable
        Dim projectId As Integer
        projectId = InsertOrFindProject(projectFileName)
        Return GetProjectGroupProject(projectGroupId, projectId)
    End Function

    ''' <summary>
    ''' Returns the first link row for the group and project, or Nothing when they are not linked.
    ''' </summary>
    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Hashtable
        Dim a As ArrayList, h As Hashtable

        a = ExecStoredProcedureReturnRows("GetProjectGroupProject", _
          "project_group_id", projectGroupId, _
          "project_id", projectId)
        If a.Count = 0 Then
            Return Nothing
        Else
            h = a.Item(0)
            Return h
        End If
    End Function

    ''' <summary>
    ''' Returns the project id that was passed in, not an id for the link row.
    ''' </summary>
    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Integer
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroupProject", _
          "project_group_id", projectGroupId, _
          "project_id", projectId)
        Return projectId
    End Function

    ''' <summary>
    ''' Removes the group's project links before the group row itself.
    ''' </summary>
    Public Sub DeleteProjectGroup(ByVal projectGroupId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProjectsForProjectGroup", _
          "project_group_id", projectGroupId)
        ExecStoredProcedure("DeleteProjectGroup", _
          "project_group_id", projectGroupId)
    End Sub

    ''' <summary>
    ''' Resolves the project by file name; an unknown name gives 0, and that 0 is passed to the
    ''' delete as is.
    ''' </summary>
    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Dim projectId As Integer
        projectId = FindProject(projectFileName)
        DeleteProjectGroupProject(projectGroupId, projectId)
    End Sub

    ''' <summary>
    ''' Removes the link between one group and one project.
    ''' </summary>
    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProject", _
          "project_group_id", projectGroupId, _
          "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Stores the elapsed conversion time and then updates the project's last converted date, as
    ''' two separate procedure calls.
    ''' </summary>
    Public Sub UpdateProjectConversionStats(ByVal projectId As Integer, ByVal elapsedTime As Double)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectConversionStats", _
        "project_id", projectId, "elapsed_time", elapsedTime)
        ExecStoredProcedure("UpdateProjectLastConvertedDate", _
          "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Stores the project's status as the numeric value of the enum.
    ''' </summary>
    Public Sub UpdateProjectStatus(ByVal projectId As Integer, ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectStatus", _
          "project_id", projectId, _
          "project_status_id", projectStatusId)
    End Sub

    ''' <summary>
    ''' Stores the target project name for the project.
    ''' </summary>
    Public Sub UpdateProjectTargetProjectName(ByVal projectId As Integer, ByVal targetProjectName As String)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectTargetProjectName", _
          "project_id", projectId, _
          "target_project_name", targetProjectName)
    End Sub

    ''' <summary>
    ''' Passes the original and new group ids to the SaveProjectGroupAs procedure, which does the
    ''' work in the database.
    ''' </summary>
    Public Sub SaveProjectGroupAs(ByVal origProjectGroupId As Integer, ByVal newProjectGroupId As Integer)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("SaveProjectGroupAs", _
            "orig_project_group_id", origProjectGroupId, _
            "new_project_group_id", newProjectGroupId)
    End Sub

    ''' <summary>
    ''' Renames the group with the given id.
    ''' </summary>
    Public Sub UpdateProjectGroupName(ByVal projectGroupId As Integer, ByVal newName As String)
        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectGroupName", _
            "project_group_id", projectGroupId, _
            "new_name", newName)
    End Sub

    ''' <summary>
    ''' Builds and runs UPDATE [table] SET ... WHERE Id = newRow("Id") from the row's keys, leaving
    ''' out Id and CreateDate. When oldRow is given, only columns whose text changed are written.
    ''' Nothing runs when no column qualifies.
    ''' </summary>
    Public Sub UpdateRow(ByRef table As String, ByRef newRow As Hashtable, Optional ByRef oldRow As Hashtable = Nothing)
        Dim s As String, i As Integer
        Dim key, value As String

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        s = ""
        i = 0
        Try
            s = "update [" & table & "] set "
            For Each key In newRow.Keys
                If key.ToUpper = "ID" Then Continue For
                If key.ToUpper = "CREATEDATE" Then Continue For
                Try
                    ' A value that cannot be turned into a String becomes "", which IsStringValue
                    ' treats as text, so it is written as ''.
                    value = CType(newRow(key), String).Trim
                Catch
                    value = ""
                End Try
                If ShouldUpdateColumn(newRow, key, oldRow) = False Then
                    Continue For
                End If
                ' Text is quoted with single quotes doubled, except "True" and "False", which
                ' become 1 and 0; numeric text is written unquoted.
                If IsStringValue(value) Then
                    Select Case value
                        Case "True"
                            value = 1
                        Case "False"
                            value = 0
                        Case Else
                            value = "'" & Replace(Trim(value), "'", "''") & "'"
                    End Select
                End If
                s = s & key & "=" & value & ","
                i += 1
            Next
            ' Turns the trailing comma into a space before the WHERE clause: "update [T] set
            ' A=1,B='x'," becomes "update [T] set A=1,B='x' where Id=5".
            Mid(s, Len(s), 1) = " "
            s += "where Id=" & newRow("Id")
            If i > 0 Then
                ExecSql(s)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds and runs INSERT INTO [table] (...) VALUES (...) from the row. Keys whose trimmed
    ''' value is empty are left out of both lists, and values are quoted or converted the same way
    ''' as in UpdateRow.
    ''' </summary>
    Public Sub InsertRow(ByRef row As Hashtable, ByRef table As String)
        Dim sql1, sql2, key, value As String

        If ModJSharp.TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        sql1 = "insert into [" & table & "] ("
        sql2 = " values ("
        For Each key In row.Keys
            value = Trim(CType(row(key), String))
            If value = "" Then
                Continue For
            End If
            sql1 = sql1 & key & ","
            If IsStringValue(value) Then
                Select Case value
                    Case "True"
                        value = 1
                    Case "False"
                        value = 0
                    Case Else
                        value = "'" & Replace(Trim(value), "'", "''") & "'"
                End Select
            End If
            sql2 = sql2 & value & ","
        Next
        ' The trailing commas become closing brackets: "(A,B," and " values (1,'x'," join into
        ' "(A,B) values (1,'x')".
        Mid(sql1, Len(sql1), 1) = ")"
        Mid(sql2, Len(sql2), 1) = ")"
        sql1 = sql1 & sql2
        Try
            ExecSql(sql1)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a value needs quoting. Text made only of digits, periods and a leading
    ''' minus, with at most one period, counts as numeric. Example: "12", "-3.5" and ".5" are
    ''' numeric; "1.2.3", "5-", "abc" and "" are text.
    ''' </summary>
    Private Function IsStringValue(ByVal value As String) As Boolean
        Dim cc() As Char, c As Integer, period As Integer = 0
        cc = value.ToCharArray
        If value = "" Then Return True
        For c = 0 To UBound(cc)
            If IsDigit(cc(c)) = False And cc(c) <> "." And cc(c) <> "-" Then
                Return True
            End If
            If cc(c) = "." Then period += 1
            If cc(c) = "-" And c <> 0 Then Return True
        Next
        If period >= 2 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes the column when there is no old row, when the old row lacks the key, when the string
    ''' forms differ, or when the comparison throws, for example on a Nothing value. It skips the
    ''' column when the values match or the new row lacks the key; old "5" and new 5 compare equal
    ''' and are skipped.
    ''' </summary>
    Private Function ShouldUpdateColumn(ByVal newrow As Hashtable, ByVal key As String, Optional ByVal oldrow As Hashtable = Nothing) As Boolean
        Try
            If IsNothing(oldrow) Then Return True
            If oldrow.Contains(key) = False Then Return True
            If newrow.Contains(key) = False Then Return False
            If oldrow(key).ToString = newrow(key).ToString Then Return False
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

End Module
