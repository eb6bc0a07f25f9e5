Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkPromptIfAlreadyConverted As System.Windows.Forms.CheckBox
    Friend WithEvents lblAfterCheckingForProblemsAction As System.Windows.Forms.Label
    Friend WithEvents cboAfterCheckingForProblemsAction As System.Windows.Forms.ComboBox
    Friend WithEvents lblAfterConvertingAction As System.Windows.Forms.Label
    Friend WithEvents cboAfterConvertingAction As System.Windows.Forms.ComboBox
    Friend WithEvents tpFunctions As System.Windows.Forms.TabPage
    Friend WithEvents lblFunctions As System.Windows.Forms.Label
    Friend WithEvents chkConvertIsNothing As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertChrFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertLenFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertUCaseFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertLCaseFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertLeftFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertRightFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertRTrimFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertLTrimFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertTrimFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertMidFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertReplaceFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertSplitFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertJoinFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertMsgBoxFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertUBoundFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertLBoundFunction As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertIIFFunction As System.Windows.Forms.CheckBox
    Friend WithEvents tpCode As System.Windows.Forms.TabPage
    Friend WithEvents grpWithTempVar As System.Windows.Forms.GroupBox
    Friend WithEvents chkWithPropertyTempVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithMethodTempVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithVariableTempVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithUnknownTempVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertToPlusPlus As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertToMinusMinus As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateTempVarForRef As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommentOutDeadCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeByRefToByVal As System.Windows.Forms.CheckBox
    Friend WithEvents chkPutNonStaticInitializersIntoConstructors As System.Windows.Forms.CheckBox
    Friend WithEvents tpTryCode As System.Windows.Forms.TabPage
    Friend WithEvents lblScript As System.Windows.Forms.Label
    Friend WithEvents txtScript As System.Windows.Forms.TextBox
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents lblConverted As System.Windows.Forms.Label
    Friend WithEvents txtConverted As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.chkPromptIfAlreadyConverted = New System.Windows.Forms.CheckBox()
        Me.lblAfterCheckingForProblemsAction = New System.Windows.Forms.Label()
        Me.cboAfterCheckingForProblemsAction = New System.Windows.Forms.ComboBox()
        Me.lblAfterConvertingAction = New System.Windows.Forms.Label()
        Me.cboAfterConvertingAction = New System.Windows.Forms.ComboBox()
        Me.tpFunctions = New System.Windows.Forms.TabPage()
        Me.lblFunctions = New System.Windows.Forms.Label()
        Me.chkConvertIsNothing = New System.Windows.Forms.CheckBox()
        Me.chkConvertChrFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertLenFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertUCaseFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertLCaseFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertLeftFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertRightFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertRTrimFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertLTrimFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertTrimFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertMidFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertReplaceFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertSplitFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertJoinFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertMsgBoxFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertUBoundFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertLBoundFunction = New System.Windows.Forms.CheckBox()
        Me.chkConvertIIFFunction = New System.Windows.Forms.CheckBox()
        Me.tpCode = New System.Windows.Forms.TabPage()
        Me.grpWithTempVar = New System.Windows.Forms.GroupBox()
        Me.chkWithPropertyTempVar = New System.Windows.Forms.CheckBox()
        Me.chkWithMethodTempVar = New System.Windows.Forms.CheckBox()
        Me.chkWithVariableTempVar = New System.Windows.Forms.CheckBox()
        Me.chkWithUnknownTempVar = New System.Windows.Forms.CheckBox()
        Me.chkConvertToPlusPlus = New System.Windows.Forms.CheckBox()
        Me.chkConvertToMinusMinus = New System.Windows.Forms.CheckBox()
        Me.chkCreateTempVarForRef = New System.Windows.Forms.CheckBox()
        Me.chkCommentOutDeadCode = New System.Windows.Forms.CheckBox()
        Me.chkChangeByRefToByVal = New System.Windows.Forms.CheckBox()
        Me.chkPutNonStaticInitializersIntoConstructors = New System.Windows.Forms.CheckBox()
        Me.tpTryCode = New System.Windows.Forms.TabPage()
        Me.lblScript = New System.Windows.Forms.Label()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.lblConverted = New System.Windows.Forms.Label()
        Me.txtConverted = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpFunctions.SuspendLayout()
        Me.tpCode.SuspendLayout()
        Me.grpWithTempVar.SuspendLayout()
        Me.tpTryCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpGeneral)
        Me.TabControl1.Controls.Add(Me.tpFunctions)
        Me.TabControl1.Controls.Add(Me.tpCode)
        Me.TabControl1.Controls.Add(Me.tpTryCode)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(504, 360)
        Me.TabControl1.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkPromptIfAlreadyConverted)
        Me.tpGeneral.Controls.Add(Me.lblAfterCheckingForProblemsAction)
        Me.tpGeneral.Controls.Add(Me.cboAfterCheckingForProblemsAction)
        Me.tpGeneral.Controls.Add(Me.lblAfterConvertingAction)
        Me.tpGeneral.Controls.Add(Me.cboAfterConvertingAction)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(496, 334)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        '
        'chkPromptIfAlreadyConverted
        '
        Me.chkPromptIfAlreadyConverted.Location = New System.Drawing.Point(16, 16)
        Me.chkPromptIfAlreadyConverted.Name = "chkPromptIfAlreadyConverted"
        Me.chkPromptIfAlreadyConverted.Size = New System.Drawing.Size(464, 20)
        Me.chkPromptIfAlreadyConverted.TabIndex = 0
        Me.chkPromptIfAlreadyConverted.Text = "Prompt Before Overwriting Projects Already Converted"
        '
        'lblAfterCheckingForProblemsAction
        '
        Me.lblAfterCheckingForProblemsAction.Location = New System.Drawing.Point(16, 52)
        Me.lblAfterCheckingForProblemsAction.Name = "lblAfterCheckingForProblemsAction"
        Me.lblAfterCheckingForProblemsAction.Size = New System.Drawing.Size(464, 16)
        Me.lblAfterCheckingForProblemsAction.TabIndex = 1
        Me.lblAfterCheckingForProblemsAction.Text = "After Checking for Problems:"
        '
        'cboAfterCheckingForProblemsAction
        '
        Me.cboAfterCheckingForProblemsAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterCheckingForProblemsAction.Location = New System.Drawing.Point(16, 70)
        Me.cboAfterCheckingForProblemsAction.Name = "cboAfterCheckingForProblemsAction"
        Me.cboAfterCheckingForProblemsAction.Size = New System.Drawing.Size(464, 21)
        Me.cboAfterCheckingForProblemsAction.TabIndex = 2
        '
        'lblAfterConvertingAction
        '
        Me.lblAfterConvertingAction.Location = New System.Drawing.Point(16, 104)
        Me.lblAfterConvertingAction.Name = "lblAfterConvertingAction"
        Me.lblAfterConvertingAction.Size = New System.Drawing.Size(464, 16)
        Me.lblAfterConvertingAction.TabIndex = 3
        Me.lblAfterConvertingAction.Text = "After Converting:"
        '
        'cboAfterConvertingAction
        '
        Me.cboAfterConvertingAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterConvertingAction.Location = New System.Drawing.Point(16, 122)
        Me.cboAfterConvertingAction.Name = "cboAfterConvertingAction"
        Me.cboAfterConvertingAction.Size = New System.Drawing.Size(464, 21)
        Me.cboAfterConvertingAction.TabIndex = 4
        '
        'tpFunctions
        '
        Me.tpFunctions.Controls.Add(Me.lblFunctions)
        Me.tpFunctions.Controls.Add(Me.chkConvertIsNothing)
        Me.tpFunctions.Controls.Add(Me.chkConvertChrFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertLenFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertUCaseFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertLCaseFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertLeftFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertRightFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertRTrimFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertLTrimFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertTrimFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertMidFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertReplaceFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertSplitFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertJoinFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertMsgBoxFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertUBoundFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertLBoundFunction)
        Me.tpFunctions.Controls.Add(Me.chkConvertIIFFunction)
        Me.tpFunctions.Location = New System.Drawing.Point(4, 22)
        Me.tpFunctions.Name = "tpFunctions"
        Me.tpFunctions.Size = New System.Drawing.Size(496, 334)
        Me.tpFunctions.TabIndex = 1
        Me.tpFunctions.Text = "Functions"
        '
        'lblFunctions
        '
        Me.lblFunctions.Location = New System.Drawing.Point(8, 8)
        Me.lblFunctions.Name = "lblFunctions"
        Me.lblFunctions.Size = New System.Drawing.Size(480, 16)
        Me.lblFunctions.TabIndex = 0
        Me.lblFunctions.Text = "Convert these Visual Basic functions to J# code:"
        '
        'chkConvertIsNothing
        '
        Me.chkConvertIsNothing.Location = New System.Drawing.Point(16, 32)
        Me.chkConvertIsNothing.Name = "chkConvertIsNothing"
        Me.chkConvertIsNothing.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertIsNothing.TabIndex = 1
        Me.chkConvertIsNothing.Text = "IsNothing"
        '
        'chkConvertChrFunction
        '
        Me.chkConvertChrFunction.Location = New System.Drawing.Point(16, 56)
        Me.chkConvertChrFunction.Name = "chkConvertChrFunction"
        Me.chkConvertChrFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertChrFunction.TabIndex = 2
        Me.chkConvertChrFunction.Text = "Chr"
        '
        'chkConvertLenFunction
        '
        Me.chkConvertLenFunction.Location = New System.Drawing.Point(16, 80)
        Me.chkConvertLenFunction.Name = "chkConvertLenFunction"
        Me.chkConvertLenFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertLenFunction.TabIndex = 3
        Me.chkConvertLenFunction.Text = "Len"
        '
        'chkConvertUCaseFunction
        '
        Me.chkConvertUCaseFunction.Location = New System.Drawing.Point(16, 104)
        Me.chkConvertUCaseFunction.Name = "chkConvertUCaseFunction"
        Me.chkConvertUCaseFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertUCaseFunction.TabIndex = 4
        Me.chkConvertUCaseFunction.Text = "UCase"
        '
        'chkConvertLCaseFunction
        '
        Me.chkConvertLCaseFunction.Location = New System.Drawing.Point(16, 128)
        Me.chkConvertLCaseFunction.Name = "chkConvertLCaseFunction"
        Me.chkConvertLCaseFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertLCaseFunction.TabIndex = 5
        Me.chkConvertLCaseFunction.Text = "LCase"
        '
        'chkConvertLeftFunction
        '
        Me.chkConvertLeftFunction.Location = New System.Drawing.Point(16, 152)
        Me.chkConvertLeftFunction.Name = "chkConvertLeftFunction"
        Me.chkConvertLeftFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertLeftFunction.TabIndex = 6
        Me.chkConvertLeftFunction.Text = "Left"
        '
        'chkConvertRightFunction
        '
        Me.chkConvertRightFunction.Location = New System.Drawing.Point(16, 176)
        Me.chkConvertRightFunction.Name = "chkConvertRightFunction"
        Me.chkConvertRightFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertRightFunction.TabIndex = 7
        Me.chkConvertRightFunction.Text = "Right"
        '
        'chkConvertRTrimFunction
        '
        Me.chkConvertRTrimFunction.Location = New System.Drawing.Point(16, 200)
        Me.chkConvertRTrimFunction.Name = "chkConvertRTrimFunction"
        Me.chkConvertRTrimFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertRTrimFunction.TabIndex = 8
        Me.chkConvertRTrimFunction.Text = "RTrim"
        '
        'chkConvertLTrimFunction
        '
        Me.chkConvertLTrimFunction.Location = New System.Drawing.Point(16, 224)
        Me.chkConvertLTrimFunction.Name = "chkConvertLTrimFunction"
        Me.chkConvertLTrimFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertLTrimFunction.TabIndex = 9
        Me.chkConvertLTrimFunction.Text = "LTrim"
        '
        'chkConvertTrimFunction
        '
        Me.chkConvertTrimFunction.Location = New System.Drawing.Point(192, 32)
        Me.chkConvertTrimFunction.Name = "chkConvertTrimFunction"
        Me.chkConvertTrimFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertTrimFunction.TabIndex = 10
        Me.chkConvertTrimFunction.Text = "Trim"
        '
        'chkConvertMidFunction
        '
        Me.chkConvertMidFunction.Location = New System.Drawing.Point(192, 56)
        Me.chkConvertMidFunction.Name = "chkConvertMidFunction"
        Me.chkConvertMidFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertMidFunction.TabIndex = 11
        Me.chkConvertMidFunction.Text = "Mid"
        '
        'chkConvertReplaceFunction
        '
        Me.chkConvertReplaceFunction.Location = New System.Drawing.Point(192, 80)
        Me.chkConvertReplaceFunction.Name = "chkConvertReplaceFunction"
        Me.chkConvertReplaceFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertReplaceFunction.TabIndex = 12
        Me.chkConvertReplaceFunction.Text = "Replace"
        '
        'chkConvertSplitFunction
        '
        Me.chkConvertSplitFunction.Location = New System.Drawing.Point(192, 104)
        Me.chkConvertSplitFunction.Name = "chkConvertSplitFunction"
        Me.chkConvertSplitFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertSplitFunction.TabIndex = 13
        Me.chkConvertSplitFunction.Text = "Split"
        '
        'chkConvertJoinFunction
        '
        Me.chkConvertJoinFunction.Location = New System.Drawing.Point(192, 128)
        Me.chkConvertJoinFunction.Name = "chkConvertJoinFunction"
        Me.chkConvertJoinFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertJoinFunction.TabIndex = 14
        Me.chkConvertJoinFunction.Text = "Join"
        '
        'chkConvertMsgBoxFunction
        '
        Me.chkConvertMsgBoxFunction.Location = New System.Drawing.Point(192, 152)
        Me.chkConvertMsgBoxFunction.Name = "chkConvertMsgBoxFunction"
        Me.chkConvertMsgBoxFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertMsgBoxFunction.TabIndex = 15
        Me.chkConvertMsgBoxFunction.Text = "MsgBox"
        '
        'chkConvertUBoundFunction
        '
        Me.chkConvertUBoundFunction.Location = New System.Drawing.Point(192, 176)
        Me.chkConvertUBoundFunction.Name = "chkConvertUBoundFunction"
        Me.chkConvertUBoundFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertUBoundFunction.TabIndex = 16
        Me.chkConvertUBoundFunction.Text = "UBound"
        '
        'chkConvertLBoundFunction
        '
        Me.chkConvertLBoundFunction.Location = New System.Drawing.Point(192, 200)
        Me.chkConvertLBoundFunction.Name = "chkConvertLBoundFunction"
        Me.chkConvertLBoundFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertLBoundFunction.TabIndex = 17
        Me.chkConvertLBoundFunction.Text = "LBound"
        '
        'chkConvertIIFFunction
        '
        Me.chkConvertIIFFunction.Location = New System.Drawing.Point(192, 224)
        Me.chkConvertIIFFunction.Name = "chkConvertIIFFunction"
        Me.chkConvertIIFFunction.Size = New System.Drawing.Size(160, 20)
        Me.chkConvertIIFFunction.TabIndex = 18
        Me.chkConvertIIFFunction.Text = "IIf"
        '
        'tpCode
        '
        Me.tpCode.Controls.Add(Me.grpWithTempVar)
        Me.tpCode.Controls.Add(Me.chkConvertToPlusPlus)
        Me.tpCode.Controls.Add(Me.chkConvertToMinusMinus)
        Me.tpCode.Controls.Add(Me.chkCreateTempVarForRef)
        Me.tpCode.Controls.Add(Me.chkCommentOutDeadCode)
        Me.tpCode.Controls.Add(Me.chkChangeByRefToByVal)
        Me.tpCode.Controls.Add(Me.chkPutNonStaticInitializersIntoConstructors)
        Me.tpCode.Location = New System.Drawing.Point(4, 22)
        Me.tpCode.Name = "tpCode"
        Me.tpCode.Size = New System.Drawing.Size(496, 334)
        Me.tpCode.TabIndex = 2
        Me.tpCode.Text = "Code"
        '
        'grpWithTempVar
        '
        Me.grpWithTempVar.Controls.Add(Me.chkWithPropertyTempVar)
        Me.grpWithTempVar.Controls.Add(Me.chkWithMethodTempVar)
        Me.grpWithTempVar.Controls.Add(Me.chkWithVariableTempVar)
        Me.grpWithTempVar.Controls.Add(Me.chkWithUnknownTempVar)
        Me.grpWithTempVar.Location = New System.Drawing.Point(8, 8)
        Me.grpWithTempVar.Name = "grpWithTempVar"
        Me.grpWithTempVar.Size = New System.Drawing.Size(480, 76)
        Me.grpWithTempVar.TabIndex = 0
        Me.grpWithTempVar.Text = "Use a Temporary Variable for a With Expression That Is a"
        '
        'chkWithPropertyTempVar
        '
        Me.chkWithPropertyTempVar.Location = New System.Drawing.Point(16, 20)
        Me.chkWithPropertyTempVar.Name = "chkWithPropertyTempVar"
        Me.chkWithPropertyTempVar.Size = New System.Drawing.Size(200, 20)
        Me.chkWithPropertyTempVar.TabIndex = 0
        Me.chkWithPropertyTempVar.Text = "Property"
        '
        'chkWithMethodTempVar
        '
        Me.chkWithMethodTempVar.Location = New System.Drawing.Point(240, 20)
        Me.chkWithMethodTempVar.Name = "chkWithMethodTempVar"
        Me.chkWithMethodTempVar.Size = New System.Drawing.Size(200, 20)
        Me.chkWithMethodTempVar.TabIndex = 1
        Me.chkWithMethodTempVar.Text = "Method"
        '
        'chkWithVariableTempVar
        '
        Me.chkWithVariableTempVar.Location = New System.Drawing.Point(16, 44)
        Me.chkWithVariableTempVar.Name = "chkWithVariableTempVar"
        Me.chkWithVariableTempVar.Size = New System.Drawing.Size(200, 20)
        Me.chkWithVariableTempVar.TabIndex = 2
        Me.chkWithVariableTempVar.Text = "Variable"
        '
        'chkWithUnknownTempVar
        '
        Me.chkWithUnknownTempVar.Location = New System.Drawing.Point(240, 44)
        Me.chkWithUnknownTempVar.Name = "chkWithUnknownTempVar"
        Me.chkWithUnknownTempVar.Size = New System.Drawing.Size(200, 20)
        Me.chkWithUnknownTempVar.TabIndex = 3
        Me.chkWithUnknownTempVar.Text = "Other or Unknown"
        '
        'chkConvertToPlusPlus
        '
        Me.chkConvertToPlusPlus.Location = New System.Drawing.Point(16, 96)
        Me.chkConvertToPlusPlus.Name = "chkConvertToPlusPlus"
        Me.chkConvertToPlusPlus.Size = New System.Drawing.Size(464, 20)
        Me.chkConvertToPlusPlus.TabIndex = 1
        Me.chkConvertToPlusPlus.Text = "Convert ""x += 1"" and ""x = x + 1"" to ""x++"""
        '
        'chkConvertToMinusMinus
        '
        Me.chkConvertToMinusMinus.Location = New System.Drawing.Point(16, 120)
        Me.chkConvertToMinusMinus.Name = "chkConvertToMinusMinus"
        Me.chkConvertToMinusMinus.Size = New System.Drawing.Size(464, 20)
        Me.chkConvertToMinusMinus.TabIndex = 2
        Me.chkConvertToMinusMinus.Text = "Convert ""x -= 1"" and ""x = x - 1"" to ""x--"""
        '
        'chkCreateTempVarForRef
        '
        Me.chkCreateTempVarForRef.Location = New System.Drawing.Point(16, 144)
        Me.chkCreateTempVarForRef.Name = "chkCreateTempVarForRef"
        Me.chkCreateTempVarForRef.Size = New System.Drawing.Size(464, 20)
        Me.chkCreateTempVarForRef.TabIndex = 3
        Me.chkCreateTempVarForRef.Text = "Move a Cast Passed to a ByRef Parameter into a Temporary Variable"
        '
        'chkCommentOutDeadCode
        '
        Me.chkCommentOutDeadCode.Location = New System.Drawing.Point(16, 168)
        Me.chkCommentOutDeadCode.Name = "chkCommentOutDeadCode"
        Me.chkCommentOutDeadCode.Size = New System.Drawing.Size(464, 20)
        Me.chkCommentOutDeadCode.TabIndex = 4
        Me.chkCommentOutDeadCode.Text = "Comment Out Dead Code"
        '
        'chkChangeByRefToByVal
        '
        Me.chkChangeByRefToByVal.Location = New System.Drawing.Point(16, 192)
        Me.chkChangeByRefToByVal.Name = "chkChangeByRefToByVal"
        Me.chkChangeByRefToByVal.Size = New System.Drawing.Size(464, 20)
        Me.chkChangeByRefToByVal.TabIndex = 5
        Me.chkChangeByRefToByVal.Text = "Pass ByRef Parameters by Value Where They Are Not Updated"
        '
        'chkPutNonStaticInitializersIntoConstructors
        '
        Me.chkPutNonStaticInitializersIntoConstructors.Location = New System.Drawing.Point(16, 216)
        Me.chkPutNonStaticInitializersIntoConstructors.Name = "chkPutNonStaticInitializersIntoConstructors"
        Me.chkPutNonStaticInitializersIntoConstructors.Size = New System.Drawing.Size(464, 20)
        Me.chkPutNonStaticInitializersIntoConstructors.TabIndex = 6
        Me.chkPutNonStaticInitializersIntoConstructors.Text = "Put Non-Static Initializers into Constructors"
        '
        'tpTryCode
        '
        Me.tpTryCode.Controls.Add(Me.lblScript)
        Me.tpTryCode.Controls.Add(Me.txtScript)
        Me.tpTryCode.Controls.Add(Me.btnConvert)
        Me.tpTryCode.Controls.Add(Me.lblConverted)
        Me.tpTryCode.Controls.Add(Me.txtConverted)
        Me.tpTryCode.Location = New System.Drawing.Point(4, 22)
        Me.tpTryCode.Name = "tpTryCode"
        Me.tpTryCode.Size = New System.Drawing.Size(496, 334)
        Me.tpTryCode.TabIndex = 3
        Me.tpTryCode.Text = "Try Code"
        '
        'lblScript
        '
        Me.lblScript.Location = New System.Drawing.Point(8, 8)
        Me.lblScript.Name = "lblScript"
        Me.lblScript.Size = New System.Drawing.Size(480, 16)
        Me.lblScript.TabIndex = 0
        Me.lblScript.Text = "Visual Basic code:"
        '
        'txtScript
        '
        Me.txtScript.AcceptsReturn = True
        Me.txtScript.AcceptsTab = True
        Me.txtScript.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScript.Multiline = True
        Me.txtScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtScript.WordWrap = False
        Me.txtScript.Location = New System.Drawing.Point(8, 26)
        Me.txtScript.Name = "txtScript"
        Me.txtScript.Size = New System.Drawing.Size(480, 120)
        Me.txtScript.TabIndex = 1
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(8, 152)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(75, 24)
        Me.btnConvert.TabIndex = 2
        Me.btnConvert.Text = "Convert"
        '
        'lblConverted
        '
        Me.lblConverted.Location = New System.Drawing.Point(8, 184)
        Me.lblConverted.Name = "lblConverted"
        Me.lblConverted.Size = New System.Drawing.Size(480, 16)
        Me.lblConverted.TabIndex = 3
        Me.lblConverted.Text = "J# code, converted with the saved options:"
        '
        'txtConverted
        '
        Me.txtConverted.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConverted.Multiline = True
        Me.txtConverted.ReadOnly = True
        Me.txtConverted.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtConverted.WordWrap = False
        Me.txtConverted.Location = New System.Drawing.Point(8, 202)
        Me.txtConverted.Name = "txtConverted"
        Me.txtConverted.Size = New System.Drawing.Size(480, 120)
        Me.txtConverted.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(352, 376)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(437, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 408)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpFunctions.ResumeLayout(False)
        Me.tpCode.ResumeLayout(False)
        Me.grpWithTempVar.ResumeLayout(False)
        Me.tpTryCode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
