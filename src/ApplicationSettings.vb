''' <summary>
''' Stores converter options and registration and usage details through the Visual Basic GetSetting
''' and SaveSetting functions, all under one section, with an in-memory cache per field. Each public
''' property goes through a typed Get and Save pair. Getters read through GetAppSetting, which fills
''' the cache on first access, and when the stored text is empty they write the default back so
''' later reads find it. Savers write to storage first and update the cache only after the write
''' succeeds. Read, parse and write failures go to HandleException, and the getters then return a
''' fallback for their type: an empty string, False or 0.
''' </summary>
Public Module ApplicationSettings

    ''' <summary>
    ''' Every field is stored under this single section name together with AppName.
    ''' </summary>
    Private Const Section As String = "Settings"

    ''' <summary>
    ''' Display strings indexed by the integer value of AfterCheckingActionType.
    ''' AfterCheckingForProblemsActionString maps between the stored number and these strings by
    ''' position, so reordering entries changes which text a stored number shows as.
    ''' </summary>
    Public AfterCheckingActionStrings() As String = {"Pause to Review Potential Problems", "Convert if No Medium Severity Problems or Greater Found", "Convert if No High Severity Problems or Greater Found", "Convert if No Critical Severity Problems Found"}

    ''' <summary>
    ''' Display strings for AfterConvertingActionType, mapped by position, so only indexes 0 and 1
    ''' exist.
    ''' </summary>
    Public AfterConvertingActionStrings() As String = {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"}

    ''' <summary>
    ''' Holds, for each field, the last string read from or saved to storage. A field with nothing
    ''' stored is cached as an empty string until a default is written over it.
    ''' </summary>
    Private _settingsCache As New Hashtable

    ''' <summary>
    ''' Inserts or replaces the entry, so each field has exactly one cached value. Savers call it
    ''' only after SaveSetting returns without an exception.
    ''' </summary>
    Private Sub SettingSaved(ByVal [field] As SettingsField, ByVal value As String)
        If _settingsCache.ContainsKey([field]) Then
            _settingsCache([field]) = value
        Else
            _settingsCache.Add([field], value)
        End If
    End Sub

    ''' <summary>
    ''' The first call for a field reads storage and caches the result, even when it is empty; later
    ''' calls never go back to storage, so a value changed outside this module after the first read
    ''' is not seen.
    ''' </summary>
    Private Function GetAppSetting(ByVal [field] As SettingsField) As String
        If Not _settingsCache.ContainsKey([field]) Then
            _settingsCache.Add([field], GetSetting(AppName, Section, CStr([field])))
        End If
        Return CStr(_settingsCache([field]))
    End Function

    ''' <summary>
    ''' An empty stored value counts as unset: the default is saved and then returned. Without an
    ''' explicit default, the empty string is saved again on every such read.
    ''' </summary>
    Private Function GetStringSetting(ByVal [field] As SettingsField, Optional ByVal defaultValue As String = "") As String
        Try
            Dim value As String = GetAppSetting([field])
            If (value = "") Then
                SaveStringSetting([field], defaultValue)
                Return defaultValue
            Else
                Return value
            End If
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' If SaveSetting throws, SettingSaved is skipped and the cache keeps the previous value.
    ''' </summary>
    Private Sub SaveStringSetting(ByVal [field] As SettingsField, ByVal value As String)
        Try
            SaveSetting(AppName, Section, CStr([field]), value)
            SettingSaved([field], value.ToString)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Returns text: either the stored string unchanged, or the default converted with CStr after
    ''' it has been saved. The Date properties convert this text back to Date when they return it.
    ''' </summary>
    Private Function GetDateSetting(ByVal [field] As SettingsField, ByVal defaultValue As Date) As String
        Try
            Dim value As String = GetAppSetting([field])
            If (value = "") Then
                SaveDateSetting([field], defaultValue)
                Return CStr(defaultValue)
            Else
                Return value
            End If
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    Private Sub SaveDateSetting(ByVal [field] As SettingsField, ByVal value As Date)
        Try
            ' The cache receives value.ToString only after this write succeeds.
            SaveSetting(AppName, Section, CStr([field]), value)
            SettingSaved([field], value.ToString)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ' Get a boolean setting, and save the default one
    ' if the setting doesn't yet exist
    Private Function GetBoolSetting(ByVal [field] As SettingsField, ByVal defaultValue As Boolean) As Boolean
        Try
            Dim value As String = GetAppSetting([field])
            If (value = "") Then
                SaveBoolSetting([field], defaultValue)
                Return defaultValue
            Else
                ' A stored value of "True" gives True. Text that Convert.ToBoolean cannot parse
                ' throws, the Catch returns False, and the stored text stays as it was.
                Return Convert.ToBoolean(value)
            End If
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Private Sub SaveBoolSetting(ByVal [field] As SettingsField, ByVal value As Boolean)
        Try
            SaveSetting(AppName, Section, CStr([field]), value.ToString)
            SettingSaved([field], value.ToString)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Private Function GetIntSetting(ByVal [field] As SettingsField, ByVal defaultValue As Integer) As Integer
        Try
            Dim value As String = GetAppSetting([field])
            If (value = "") Then
                SaveIntSetting([field], defaultValue)
                Return defaultValue
            Else
                ' Stored text "2" gives 2. Non-numeric text throws and the Catch returns 0, which
                ' the action properties read as index 0 of their string arrays.
                Return Convert.ToInt32(value)
            End If
        Catch e As Exception
            HandleException(e)
            Return 0
        End Try
    End Function

    Private Sub SaveIntSetting(ByVal [field] As SettingsField, ByVal value As Integer)
        Try
            SaveSetting(AppName, Section, CStr([field]), value.ToString)
            SettingSaved([field], value.ToString)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Public Property PromptIfAlreadyConverted() As Boolean
        Get
            ' First-run trace: nothing is stored, so the cache holds an empty string,
            ' SaveBoolSetting writes "True" and replaces that cache entry, and True is returned.
            ' Every later read comes from the cache.
            Return GetBoolSetting(SettingsField.PromptIfAlreadyConverted, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.PromptIfAlreadyConverted, Value)
        End Set
    End Property

    Public Property AfterCheckingForProblemsAction() As AfterCheckingActionType
        Get
            ' Stored as an integer; the default 0 selects the first entry of
            ' AfterCheckingActionStrings.
            Return CType(GetIntSetting(SettingsField.AfterCheckingForProblemsAction, 0), AfterCheckingActionType)
        End Get
        Set(ByVal Value As AfterCheckingActionType)
            SaveIntSetting(SettingsField.AfterCheckingForProblemsAction, CInt(Value))
        End Set
    End Property

    Public Property AfterCheckingForProblemsActionString() As String
        Get
            ' The stored action must lie between 0 and 3, the index range of
            ' AfterCheckingActionStrings.
            Return ApplicationSettings.AfterCheckingActionStrings(CInt(ApplicationSettings.AfterCheckingForProblemsAction))
        End Get
        Set(ByVal Value As String)
            ' Exact text search: "Convert if No High Severity Problems or Greater Found" is at
            ' index 2, so 2 is saved. Text that is not in the list leaves the stored action
            ' unchanged.
            For i As Integer = 0 To ApplicationSettings.AfterCheckingActionStrings.Length - 1
                If (ApplicationSettings.AfterCheckingActionStrings(i) = Value) Then
                    ApplicationSettings.AfterCheckingForProblemsAction = CType(i, AfterCheckingActionType)
                    Exit For
                End If
            Next i
        End Set
    End Property

    Public Property AfterConvertingAction() As AfterConvertingActionType
        Get
            Return CType(GetIntSetting(SettingsField.AfterConvertingAction, 0), AfterConvertingActionType)
        End Get
        Set(ByVal Value As AfterConvertingActionType)
            SaveIntSetting(SettingsField.AfterConvertingAction, CInt(Value))
        End Set
    End Property

    Public Property AfterConvertingActionString() As String
        Get
            ' The stored action must be 0 or 1, the index range of AfterConvertingActionStrings.
            Return ApplicationSettings.AfterConvertingActionStrings(CInt(AfterConvertingAction))
        End Get
        Set(ByVal Value As String)
            ' "Proceed to Conversion Results" is at index 1, so 1 is saved; text that is not in
            ' the list changes nothing.
            For i As Integer = 0 To ApplicationSettings.AfterConvertingActionStrings.Length - 1
                If (ApplicationSettings.AfterConvertingActionStrings(i) = Value) Then
                    AfterConvertingAction = CType(i, AfterConvertingActionType)
                    Exit For
                End If
            Next i
        End Set
    End Property

    Public Property DevEnvPath() As String
        Get
            ' No default is passed, so an unset path reads as an empty string.
            Return GetStringSetting(SettingsField.DevEnvPath)
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.DevEnvPath, Value)
        End Set
    End Property

    Public Property LicenseAgreed() As Boolean
        Get
            ' Defaults to False, so it reads False until True is saved.
            Return CBool(GetBoolSetting(SettingsField.LicenseAgreed, False))
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.LicenseAgreed, Value)
        End Set
    End Property

    Public Property Registered() As Boolean
        Get
            Return CBool(GetBoolSetting(SettingsField.Registered, False))
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.Registered, Value)
        End Set
    End Property

    Public Property ConvertIsNothing() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertIsNothing, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertIsNothing, Value)
        End Set
    End Property

    Public Property ConvertChrFunction() As Boolean
        Get
            ' Every ConvertXxxFunction flag from ConvertChrFunction through ConvertLBoundFunction
            ' defaults to True, so each of these conversions is on until it is turned off.
            Return GetBoolSetting(SettingsField.ConvertChrFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertChrFunction, Value)
        End Set
    End Property

    Public Property ConvertLenFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLenFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLenFunction, Value)
        End Set
    End Property

    Public Property ConvertUCaseFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertUCaseFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertUCaseFunction, Value)
        End Set
    End Property

    Public Property ConvertLCaseFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLCaseFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLCaseFunction, Value)
        End Set
    End Property

    Public Property ConvertLeftFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLeftFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLeftFunction, Value)
        End Set
    End Property

    Public Property ConvertRightFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertRightFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertRightFunction, Value)
        End Set
    End Property

    Public Property ConvertRTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertRTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertRTrimFunction, Value)
        End Set
    End Property

    Public Property ConvertLTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLTrimFunction, Value)
        End Set
    End Property

    Public Property ConvertTrimFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertTrimFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertTrimFunction, Value)
        End Set
    End Property

    Public Property ConvertMidFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertMidFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertMidFunction, Value)
        End Set
    End Property

    Public Property ConvertReplaceFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertReplaceFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertReplaceFunction, Value)
        End Set
    End Property

    Public Property ConvertSplitFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertSplitFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertSplitFunction, Value)
        End Set
    End Property

    Public Property ConvertJoinFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertJoinFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertJoinFunction, Value)
        End Set
    End Property

    Public Property ConvertMsgBoxFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertMsgBoxFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertMsgBoxFunction, Value)
        End Set
    End Property

    Public Property ConvertUBoundFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertUBoundFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertUBoundFunction, Value)
        End Set
    End Property

    Public Property ConvertLBoundFunction() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertLBoundFunction, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertLBoundFunction, Value)
        End Set
    End Property

    Public Property ConvertIIFFunction() As Boolean
        Get
            ' The default comes from ConvertIIFFunctionDefault rather than a literal. It applies
            ' only while nothing is stored, because the first read writes it back.
            Return GetBoolSetting(SettingsField.ConvertIIFFunction, ConvertIIFFunctionDefault)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertIIFFunction, Value)
        End Set
    End Property

    Public Property WithPropertyTempVar() As Boolean
        Get
            ' The four With…TempVar flags default independently: property and variable to False,
            ' method and unknown to True.
            Return GetBoolSetting(SettingsField.WithPropertyTempVar, False)
        End Get
        Set(ByVal value As Boolean)
            SaveBoolSetting(SettingsField.WithPropertyTempVar, value)
        End Set
    End Property

    Public Property WithMethodTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithMethodTempVar, True)
        End Get
        Set(ByVal value As Boolean)
            SaveBoolSetting(SettingsField.WithMethodTempVar, value)
        End Set
    End Property

    Public Property WithVariableTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithVariableTempVar, False)
        End Get
        Set(ByVal value As Boolean)
            SaveBoolSetting(SettingsField.WithVariableTempVar, value)
        End Set
    End Property

    Public Property WithUnknownTempVar() As Boolean
        Get
            Return GetBoolSetting(SettingsField.WithUnknownTempVar, True)
        End Get
        Set(ByVal value As Boolean)
            SaveBoolSetting(SettingsField.WithUnknownTempVar, value)
        End Set
    End Property

    Public Property ConvertToPlusPlus() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertToPlusPlus, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertToPlusPlus, Value)
        End Set
    End Property

    Public Property ConvertToMinusMinus() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ConvertToMinusMinus, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ConvertToMinusMinus, Value)
        End Set
    End Property

    Public Property Name() As String
        Get
            ' Name, OrganizationName, EmailAddress and RegistrationCode are plain strings with an
            ' empty default. An empty value saved through them reads back the same as an unset
            ' one.
            Return GetStringSetting(SettingsField.Name)
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.Name, Value)
        End Set
    End Property

    Public Property OrganizationName() As String
        Get
            Return GetStringSetting(SettingsField.OrganizationName)
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.OrganizationName, Value)
        End Set
    End Property

    Public Property EmailAddress() As String
        Get
            Return GetStringSetting(SettingsField.EmailAddress)
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.EmailAddress, Value)
        End Set
    End Property

    Public Property RegistrationCode() As String
        Get
            Return GetStringSetting(SettingsField.RegistrationCode)
        End Get
        Set(ByVal Value As String)
            SaveStringSetting(SettingsField.RegistrationCode, Value)
        End Set
    End Property

    Public Property LastUsageReported() As Date
        Get
            ' The default Now() is stored on the first read, so an unset value becomes the time of
            ' that first access and is not recomputed on later reads.
            Return GetDateSetting(SettingsField.LastUsageReported, Now())
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.LastUsageReported, Value)
        End Set
    End Property

    Public Property LatestUsage() As Date
        Get
            Return GetDateSetting(SettingsField.LatestUsage, Now())
        End Get
        Set(ByVal Value As Date)

            ' only save new dates
            If (Value > LatestUsage) Then
                ' The comparison reads LatestUsage, which on the very first access stores the
                ' current time. A Value earlier than or equal to the stored date is therefore
                ' discarded.
                SaveDateSetting(SettingsField.LatestUsage, Value)
            End If
        End Set
    End Property

    Public Property InstallationDate() As Date
        Get
            ' If it is never set, this becomes the time of the first read, because that read saves
            ' Now() as the default.
            Return GetDateSetting(SettingsField.InstallationDate, Now())
        End Get
        Set(ByVal Value As Date)
            SaveDateSetting(SettingsField.InstallationDate, Value)
        End Set
    End Property

    Public Property CreateTempVarForRef() As Boolean
        Get
            Return GetBoolSetting(SettingsField.CreateTempVarForRef, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.CreateTempVarForRef, Value)
        End Set
    End Property

    Public Property CommentOutDeadCode() As Boolean
        Get
            Return GetBoolSetting(SettingsField.CommentOutDeadCode, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.CommentOutDeadCode, Value)
        End Set
    End Property

    Public Property CumulativeVBLines() As Integer
        Get
            ' Defaults to 0. The setter stores the given total rather than adding to it, so
            ' callers increase the count by reading it, adding to it and writing it back.
            Return GetIntSetting(SettingsField.CumulativeVBLines, 0)
        End Get
        Set(ByVal Value As Integer)
            SaveIntSetting(SettingsField.CumulativeVBLines, Value)
        End Set
    End Property

    Public Property ChangeByRefToByVal() As Boolean
        Get
            Return GetBoolSetting(SettingsField.ChangeByRefToByVal, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.ChangeByRefToByVal, Value)
        End Set
    End Property

    Public Property PutNonStaticInitializersIntoConstructors() As Boolean
        Get
            ' Defaults to True, like CreateTempVarForRef, CommentOutDeadCode and
            ' ChangeByRefToByVal, so each of these is on until it is saved as False.
            Return GetBoolSetting(SettingsField.PutNonStaticInitializersIntoConstructors, True)
        End Get
        Set(ByVal Value As Boolean)
            SaveBoolSetting(SettingsField.PutNonStaticInitializersIntoConstructors, Value)
        End Set
    End Property

End Module
