''' <summary>
''' Integer codes for the kinds of source problems. They are grouped by scope: definitions, files,
''' imports, single lines, the project, and terms. The values run 1 to 35 without gaps or repeats.
''' </summary>
Module ModVBProblems

    ''' <summary>
    ''' Definition codes cover declarations written without a type.
    ''' </summary>
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_ARGUMENT As Integer = 1
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_CONSTANT As Integer = 2
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_VARIABLE As Integer = 3

    ''' <summary>
    ''' File-level codes: empty files and files with `Option Explicit` or `Option Strict` off.
    ''' </summary>
    Public Const VB_FILE_PROBLEM_EMPTY_FILE As Integer = 4
    Public Const VB_FILE_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 5
    Public Const VB_FILE_PROBLEM_OPTION_STRICT_OFF As Integer = 6

    Public Const VB_IMPORT_ALIAS_PROBLEM As Integer = 7

    ''' <summary>
    ''' Line codes mark single statements that need special handling, such as `ReDim`, `On Error`
    ''' forms or assigning to a function or property name.
    ''' </summary>
    Public Const VB_LINE_PROBLEM_ADD_HANDLER As Integer = 8
    Public Const VB_LINE_PROBLEM_COMPLEX_CASE As Integer = 9
    Public Const VB_LINE_PROBLEM_COMPLEX_CONDITIONAL As Integer = 10
    Public Const VB_LINE_PROBLEM_COMPLEX_EXIT As Integer = 11
    Public Const VB_LINE_PROBLEM_CONSTRUCTOR As Integer = 12
    Public Const VB_LINE_PROBLEM_DELEGATE_DECLARATION As Integer = 13
    Public Const VB_LINE_PROBLEM_ERASE As Integer = 14
    Public Const VB_LINE_PROBLEM_EVENT_DECLARATION As Integer = 15
    Public Const VB_LINE_PROBLEM_EXIT_FUNCTION As Integer = 16
    Public Const VB_LINE_PROBLEM_EXIT_PROPERTY As Integer = 17
    Public Const VB_LINE_PROBLEM_FUNCTION_NAME_ASSIGNMENT As Integer = 18
    Public Const VB_LINE_PROBLEM_MID_ASSIGNMENT As Integer = 19
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_LABEL As Integer = 20
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_MINUS_ONE As Integer = 21
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_ZERO As Integer = 22
    Public Const VB_LINE_PROBLEM_ON_ERROR_RESUME_NEXT As Integer = 23
    Public Const VB_LINE_PROBLEM_PARAMETERIZED_PROPERTY As Integer = 24
    Public Const VB_LINE_PROBLEM_PROPERTY_NAME_ASSIGNMENT As Integer = 25
    Public Const VB_LINE_PROBLEM_RAISE_EVENT As Integer = 26
    Public Const VB_LINE_PROBLEM_REDIM As Integer = 27
    Public Const VB_LINE_PROBLEM_REMOVE_HANDLER As Integer = 28
    Public Const VB_LINE_PROBLEM_UNTYPED_FUNCTION As Integer = 29
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY As Integer = 30
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY_SET As Integer = 31

    ''' <summary>
    ''' Project codes repeat the `Option` checks at project scope and add assemblies that could not
    ''' be found.
    ''' </summary>
    Public Const VB_PROJECT_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 32
    Public Const VB_PROJECT_PROBLEM_OPTION_STRICT_OFF As Integer = 33
    Public Const VB_PROJECT_PROBLEM_UNFOUND_ASSEMBLY As Integer = 34

    Public Const VB_TERM_PROBLEM_MY_CLASS As Integer = 35


End Module
