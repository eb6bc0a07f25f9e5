''' <summary>
''' Options for what follows conversion and checking, and a tracker mode. The after-checking values
''' go from always pausing, at 0, to converting unless a critical problem is found, at 3.
''' </summary>
Public Enum AfterConvertingActionType
    Pause_to_Review_Conversion_Statistics = 0
    Proceed_to_Conversion_Results = 1
End Enum

Public Enum AfterCheckingActionType
    Pause_to_Review_Potential_Problems = 0
    Convert_if_No_Medium_Severity_Problems_or_Greater_Found = 1
    Convert_if_No_High_Severity_Problems_or_Greater_Found = 2
    Convert_if_No_Critical_Severity_Problems_Found = 3
End Enum

Public Enum TrackerMode
    Register
    Usage
End Enum
