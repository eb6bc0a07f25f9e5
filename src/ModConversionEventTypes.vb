''' <summary>
''' Kinds of event raised while checking and converting: compile progress, assembly and file checks,
''' term resolution failures, status and percent-done reports, and warnings about constructs such as
''' Goto and On Error. Members have no explicit values, so they number from zero in declaration
''' order, and inserting one shifts every later value.
''' </summary>
Public Module ModConversionEventTypes

    Public Enum ConversionEventType
        CompilerError
        CompileEnded
        CompileStarted
        CannotClassifyLine
        CannotFindAssembly
        CannotResolveFirstTerm
        CannotResolveTermFromDefinition
        CannotResolveTermFromNamespace
        CheckingAssemblies
        CheckingFile
        CheckingProject
        ConversionDone
        ConversionNote
        ConversionProblem
        DoneChecking
        ErrorConvertingToTargetLanguage
        ErrorFixingCompilerError
        Exception
        FileParsed
        LoadingAssembly
        MaxCompilesReached
        ReoccurringCompilerErrors
        ParseError
        PctDone
        StartChecking
        StatusMessage
        TrialLimitExceeded
        WarningStaticConstructor
        WarningGoto
        WarningLabel
        WarningOnErrorGoto
        WarningOnErrorResumeNext
        WarningCannotConvertLine
    End Enum
End Module
