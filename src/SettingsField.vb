' Keys for stored settings covering tool path, licensing, registration, usage tracking, which VB
' functions and idioms to convert, and how With blocks, ByRef arguments, dead code and
' initializers are handled. Blank lines only group keys, and values run on from 1 at DevEnvPath,
' so inserting a key renumbers every key after it.
Option Strict On
Option Explicit On

Public Enum SettingsField
    [DevEnvPath] = 1
    [LicenseAgreed]
    [Registered]

    [ConvertIsNothing]
    [ConvertChrFunction]
    [ConvertLenFunction]
    [ConvertUCaseFunction]
    [ConvertLCaseFunction]
    [ConvertLeftFunction]
    [ConvertRightFunction]
    [ConvertRTrimFunction]
    [ConvertLTrimFunction]
    [ConvertTrimFunction]
    [ConvertMidFunction]
    [ConvertReplaceFunction]
    [ConvertSplitFunction]
    [ConvertJoinFunction]
    [ConvertMsgBoxFunction]

    [PromptIfAlreadyConverted]
    [AfterCheckingForProblemsAction]
    [AfterConvertingAction]

    [ConvertUBoundFunction]
    [ConvertLBoundFunction]
    [ConvertIIFFunction]

    [WithPropertyTempVar]
    [WithMethodTempVar]
    [WithVariableTempVar]
    [WithUnknownTempVar]

    [ConvertToPlusPlus]
    [ConvertToMinusMinus]

    Name
    OrganizationName
    EmailAddress
    RegistrationCode

    LastUsageReported
    InstallationDate
    LatestUsage

    [CreateTempVarForRef]
    [CommentOutDeadCode]

    [CumulativeVBLines]
    [ChangeByRefToByVal]
    [PutNonStaticInitializersIntoConstructors]
End Enum
