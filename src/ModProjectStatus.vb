''' <summary>
''' Conversion states of a project, numbered from 1 starting at Not_Converted_Yet.
''' </summary>
Public Module ModProjectStatus

    Public Enum ProjectStatus
        Not_Converted_Yet = 1
        Cant_Convert
        Converted_Successfully
        Converted_With_Errors
        Trial_Limit_Exceeded
    End Enum

End Module
