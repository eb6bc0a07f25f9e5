''' <summary>
''' Shows the conversion settings kept in ApplicationSettings and saves them on OK; Cancel leaves
''' them as they were. The Try Code page converts a snippet of Visual Basic code through a
''' VBScriptProject, with the settings as saved, to show the J# it becomes.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' The combo boxes are filled here, before Load runs LoadSettings, because setting SelectedItem
    ''' can only pick an item that is already in the list.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        cboAfterCheckingForProblemsAction.Items.AddRange(ApplicationSettings.AfterCheckingActionStrings)
        ' Both lists hold the action strings from ApplicationSettings, so a saved action string
        ' can be matched again when the form loads.
        cboAfterConvertingAction.Items.AddRange(ApplicationSettings.AfterConvertingActionStrings)
    End Sub

    ''' <summary>
    ''' Load runs once, before the form is first shown. The controls therefore show the settings as
    ''' they stand when this instance opens, not any later change made elsewhere.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Sets each control from the setting of the same name.
    ''' </summary>
    Private Sub LoadSettings()
        ' LoadSettings and SaveSettings are mirror images. A new setting needs a line in each, or
        ' it will either never be shown or never be saved.
        chkPromptIfAlreadyConverted.Checked = ApplicationSettings.PromptIfAlreadyConverted
        ' The combos are selected by string value. A stored action string that is not in the list
        ' leaves that combo with no matching item selected.
        cboAfterCheckingForProblemsAction.SelectedItem = ApplicationSettings.AfterCheckingForProblemsActionString
        cboAfterConvertingAction.SelectedItem = ApplicationSettings.AfterConvertingActionString

        ' The function-conversion boxes map one to one onto the ApplicationSettings flags of the
        ' same name.
        chkConvertIsNothing.Checked = ApplicationSettings.ConvertIsNothing
        chkConvertChrFunction.Checked = ApplicationSettings.ConvertChrFunction
        chkConvertLenFunction.Checked = ApplicationSettings.ConvertLenFunction
        chkConvertUCaseFunction.Checked = ApplicationSettings.ConvertUCaseFunction
        chkConvertLCaseFunction.Checked = ApplicationSettings.ConvertLCaseFunction
        chkConvertLeftFunction.Checked = ApplicationSettings.ConvertLeftFunction
        chkConvertRightFunction.Checked = ApplicationSettings.ConvertRightFunction
        chkConvertRTrimFunction.Checked = ApplicationSettings.ConvertRTrimFunction
        chkConvertLTrimFunction.Checked = ApplicationSettings.ConvertLTrimFunction
        chkConvertTrimFunction.Checked = ApplicationSettings.ConvertTrimFunction
        chkConvertMidFunction.Checked = ApplicationSettings.ConvertMidFunction
        chkConvertReplaceFunction.Checked = ApplicationSettings.ConvertReplaceFunction
        chkConvertSplitFunction.Checked = ApplicationSettings.ConvertSplitFunction
        chkConvertJoinFunction.Checked = ApplicationSettings.ConvertJoinFunction
        chkConvertMsgBoxFunction.Checked = ApplicationSettings.ConvertMsgBoxFunction
        chkConvertUBoundFunction.Checked = ApplicationSettings.ConvertUBoundFunction
        chkConvertLBoundFunction.Checked = ApplicationSettings.ConvertLBoundFunction
        chkConvertIIFFunction.Checked = ApplicationSettings.ConvertIIFFunction

        ' These options cover temporary variables for With blocks and ByRef arguments, ++ and --
        ' output, dead code, ByRef-to-ByVal, and constructor initializers. Each is a plain flag,
        ' read the same way as the ones above.
        chkWithPropertyTempVar.Checked = ApplicationSettings.WithPropertyTempVar
        chkWithMethodTempVar.Checked = ApplicationSettings.WithMethodTempVar
        chkWithVariableTempVar.Checked = ApplicationSettings.WithVariableTempVar
        chkWithUnknownTempVar.Checked = ApplicationSettings.WithUnknownTempVar
        chkConvertToPlusPlus.Checked = ApplicationSettings.ConvertToPlusPlus
        chkConvertToMinusMinus.Checked = ApplicationSettings.ConvertToMinusMinus
        chkCreateTempVarForRef.Checked = ApplicationSettings.CreateTempVarForRef
        chkCommentOutDeadCode.Checked = ApplicationSettings.CommentOutDeadCode
        chkChangeByRefToByVal.Checked = ApplicationSettings.ChangeByRefToByVal
        chkPutNonStaticInitializersIntoConstructors.Checked = ApplicationSettings.PutNonStaticInitializersIntoConstructors
    End Sub

    ''' <summary>
    ''' Saves each control back to the setting of the same name.
    ''' </summary>
    Private Sub SaveSettings()
        ApplicationSettings.PromptIfAlreadyConverted = chkPromptIfAlreadyConverted.Checked
        ' CStr turns the selected list item back into the string form that the action string
        ' arrays supplied.
        ApplicationSettings.AfterCheckingForProblemsActionString = CStr(cboAfterCheckingForProblemsAction.SelectedItem)
        ApplicationSettings.AfterConvertingActionString = CStr(cboAfterConvertingAction.SelectedItem)

        ' This is the only place the form writes ApplicationSettings. Until OK is pressed,
        ' checking boxes changes nothing that the conversion reads.
        ApplicationSettings.ConvertIsNothing = chkConvertIsNothing.Checked
        ApplicationSettings.ConvertChrFunction = chkConvertChrFunction.Checked
        ApplicationSettings.ConvertLenFunction = chkConvertLenFunction.Checked
        ApplicationSettings.ConvertUCaseFunction = chkConvertUCaseFunction.Checked
        ApplicationSettings.ConvertLCaseFunction = chkConvertLCaseFunction.Checked
        ApplicationSettings.ConvertLeftFunction = chkConvertLeftFunction.Checked
        ApplicationSettings.ConvertRightFunction = chkConvertRightFunction.Checked
        ApplicationSettings.ConvertRTrimFunction = chkConvertRTrimFunction.Checked
        ApplicationSettings.ConvertLTrimFunction = chkConvertLTrimFunction.Checked
        ApplicationSettings.ConvertTrimFunction = chkConvertTrimFunction.Checked
        ApplicationSettings.ConvertMidFunction = chkConvertMidFunction.Checked
        ApplicationSettings.ConvertReplaceFunction = chkConvertReplaceFunction.Checked
        ApplicationSettings.ConvertSplitFunction = chkConvertSplitFunction.Checked
        ApplicationSettings.ConvertJoinFunction = chkConvertJoinFunction.Checked
        ApplicationSettings.ConvertMsgBoxFunction = chkConvertMsgBoxFunction.Checked
        ApplicationSettings.ConvertUBoundFunction = chkConvertUBoundFunction.Checked
        ApplicationSettings.ConvertLBoundFunction = chkConvertLBoundFunction.Checked
        ApplicationSettings.ConvertIIFFunction = chkConvertIIFFunction.Checked

        ApplicationSettings.WithPropertyTempVar = chkWithPropertyTempVar.Checked
        ApplicationSettings.WithMethodTempVar = chkWithMethodTempVar.Checked
        ApplicationSettings.WithVariableTempVar = chkWithVariableTempVar.Checked
        ApplicationSettings.WithUnknownTempVar = chkWithUnknownTempVar.Checked
        ApplicationSettings.ConvertToPlusPlus = chkConvertToPlusPlus.Checked
        ApplicationSettings.ConvertToMinusMinus = chkConvertToMinusMinus.Checked
        ApplicationSettings.CreateTempVarForRef = chkCreateTempVarForRef.Checked
        ApplicationSettings.CommentOutDeadCode = chkCommentOutDeadCode.Checked
        ApplicationSettings.ChangeByRefToByVal = chkChangeByRefToByVal.Checked
        ApplicationSettings.PutNonStaticInitializersIntoConstructors = chkPutNonStaticInitializersIntoConstructors.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Saving comes before Close, so every control value is written while the form is still
        ' open.
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written on Cancel. Edits to the controls are simply dropped, and the next
        ' instance loads the unchanged settings again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each line of the Visual Basic box becomes one line of a new script project, which is
    ''' converted and its J# text shown.
    ''' </summary>
    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        ' Any failure, whether in building the project, converting it, or reading its text, is
        ' passed to HandleException instead of escaping the click handler.
        Try
            ' Lines splits the box on its line breaks, so three typed lines give a three-line
            ' project.
            Dim script As New VBScriptProject(txtScript.Lines)
            script.DoConversion()
            ' The output box is only assigned after conversion succeeds. A failed conversion
            ' leaves the previous J# text in place.
            txtConverted.Text = script.ConvertedText()
        Catch ex As Exception
            ' HandleException receives the exception, and the form stays open so the snippet can
            ' be edited and tried again.
            HandleException(ex)
        End Try
    End Sub

End Class
