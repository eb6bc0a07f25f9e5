''' <summary>
''' Kinds of problem recorded against lines, files and projects, numbered from 1; AddHandlerLine
''' records Add_Handler from this list.
''' </summary>
Public Module ModProblemTypes

    Public Enum ProblemTypes
        Untyped_Argument = 1
        Untyped_Constant
        File_Option_Strict_Off
        Function_Name_Assignment
        Project_Option_Strict_Off
        Project_Option_Explicit_Off
        Untyped_Property
        Untyped_Property_Set
        Untyped_Function
        Property_Name_Assignment
        File_Option_Explicit_Off
        Untyped_Variable
        Empty_File
        Import_Alias
        Add_Handler
        Complex_Case
        Complex_Conditional_If
        Delegate_Declaration
        Erase_Statement
        Event_Declaration
        Exit_Function
        Exit_Property
        Raise_Event
        [ReDim]
        Remove_Handler
        Missing_Assembly
        [MyClass]
        Event_in_Interface
        Complex_Conditional_ElseIf
        ''' <summary>
        ''' The explicit 31 leaves 30 unused, since Complex_Conditional_ElseIf takes 29. The later
        ''' members continue from 32 up to 43 for VB_2002_2003_Project, so reordering earlier
        ''' members does not move them.
        ''' </summary>
        Parameterized_Property = 31
        On_Error_Goto_Label
        On_Error_Goto_1
        On_Error_Goto_0
        On_Error_Resume_Next
        Enum_in_Interface
        No_VB_Files_in_Project
        Project_File_Not_Found
        Invalid_Project_File
        Interface_Implementation_Method_Different_Name
        Qualified_Nested_Namespace
        VB_2005_Project
        VB_2002_2003_Project
    End Enum

End Module
