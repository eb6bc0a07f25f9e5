''' <summary>
''' Wraps a list of VB lines in a throwaway project holding one script file. The project converts
''' that file, then drives a compile-and-fix loop until the errors stop changing. The constructor
''' looks up or inserts the project in the database, adds the script file and adds built-in
''' references. ConvertToTargetLanguage converts each file, writes its target lines into
''' ConvertedText, compiles, and repeatedly applies fixes, reporting progress through
''' PctDoneComputer tasks. ConvertedText then reads the result back from the file.
''' </summary>
Public NotInheritable Class VBScriptProject
    Inherits VBProjectFile
    'This class is used only for parsing and converting short scripts that are formed in a datagrid when the
    'user is investigating conversion options as he tries out code snippets from the user's program.

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal script() As String)
        Me.New()
        ' Namespace, startup object and FileName are all set before the database lookup, because
        ' the whole project object is passed to it.
        RootNamespace = ""
        StartupObject = ""
        FileName = "__scriptproject"
        Id = ModDatabase.InsertOrFindProject(Me)
        Dim aScriptFile As VBScriptFile = New VBScriptFile(script)
        ' The file gets its back-reference to this project before it is stored under its fixed
        ' file name, so the constructor leaves exactly one entry in VbFiles.
        aScriptFile.Project = Me
        VbFiles.Add(aScriptFile.FileName, aScriptFile)
        AddBuiltInReferences()
    End Sub

    Public Overrides Function IsVBScriptProject() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Returns the text of whichever file the enumeration yields first, which after construction is
    ''' the only one; an empty string means VbFiles is empty.
    ''' </summary>
    Function ConvertedText() As String
        Dim aprojectFile As VBScriptFile
        For Each aprojectFile In VbFiles.Values
            Return aprojectFile.ConvertedText
            'We do one and only one, since the first one IS the script.
        Next
        Return ""
    End Function

    Protected Overrides Sub ConvertToTargetLanguage()
        Try
            ' Starts and ends a task with no work, so the progress counter advances past the first
            ' step.
            PctDoneComputer.StartNextTask()
            PctDoneComputer.EndTask()

            'Make top level code into a class, and make all it's references qualified by that class
            PctDoneComputer.StartNextTask()
            Dim aProjectFile As VBScriptFile
            For Each aProjectFile In VbFiles.Values
                StatusMessage("Converting Script File")
                aProjectFile.ConvertToTargetLanguage()
                ' Writing the target lines right after conversion fills ConvertedText before any
                ' compiling starts.
                aProjectFile.WriteTargetLinesToConvertedText()
            Next
            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()
            StatusMessage("Making Final Corrections")

            ' Records the Signature of each compile's error set; the value 1 is only a
            ' placeholder, and the keys are what let a repeated error set be detected.
            Dim previousCompilerResults As Hashtable = New Hashtable
            Dim tlc As TargetLanguageCompiler = New TargetLanguageCompiler(Me)

            tlc.CompileProject()
            previousCompilerResults.Add(tlc.CompilerResults.Signature, 1)
            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()
            ' nbrLoops counts compiles and starts at 1 for the compile above. With maxLoops 25,
            ' MaxCompilesReached is raised when nbrLoops reaches 25, before that compile runs, so
            ' at most 24 compiles happen in total.
            Dim maxLoops As Integer = 25
            Dim nbrLoops As Integer = 1
            ' Each pass applies fixes based on the last compile and recompiles; the loop ends when
            ' FixProject returns False.
            While tlc.FixProject()
                nbrLoops += 1
                If nbrLoops >= maxLoops Then
                    RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.MaxCompilesReached, Me, maxLoops, "Max Compiles of " & maxLoops & " Reached")
                    Exit While
                End If
                StatusMessage("Making Final Corrections " & nbrLoops)
                tlc.CompileProject()
                ' A signature already in the table means the fixes led back to an earlier error
                ' set, so further passes would cycle; the event is raised and the loop stops.
                If Not previousCompilerResults.ContainsKey(tlc.CompilerResults.Signature()) Then
                    previousCompilerResults.Add(tlc.CompilerResults.Signature, 1)
                Else
                    RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ReoccurringCompilerErrors, Me, Nothing, "This set of compiler errors happened before.")
                    Exit While
                End If
            End While


            ' The project keeps the errors of the final compile, whether the loop ended normally,
            ' at the limit or on a repeated error set.
            CompilerErrors = tlc.CompilerResults.CompilerErrors
            Dim aFile As VBFile
            For Each aFile In VbFiles.Values
                aFile.CompilerErrors = Nothing
            Next
            If Not IsNothing(CompilerErrors) Then
                Dim ce As CompilerError
                For Each ce In CompilerErrors.Contents
                    If Not IsNothing(ce.VBFile()) AndAlso Not IsNothing(ce.VBFile.CompilerErrors) Then
                        ce.VBFile.CompilerErrors.Add(ce)
                    End If
                Next
            End If
            PctDoneComputer.EndTask()
            RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")

        Catch ex As Exception
            ' Any exception is passed to ModMain.HandleException with this project, and
            ' ConversionDone is then not raised.
            ModMain.HandleException(Me, ex)
        End Try
    End Sub

End Class
