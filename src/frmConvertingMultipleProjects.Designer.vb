Partial Class frmConvertingMultipleProjects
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents pnlTrialLimitExceeded As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlConverting As System.Windows.Forms.Panel
    Friend WithEvents lblEstimatedTimeLeft As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlNoCompilerErrors As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblProjectsSuccessful As System.Windows.Forms.Label
    Friend WithEvents lblProjectNo As System.Windows.Forms.Label
    Friend WithEvents lblConvertingMsg As System.Windows.Forms.Label
    Friend WithEvents lblCsLines As System.Windows.Forms.Label
    Friend WithEvents lblVBLines As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblYourProjectsBeingConverted As System.Windows.Forms.Label
    Friend WithEvents llGotoHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTotalTargetLines As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations As System.Windows.Forms.Label
    Friend WithEvents lblConvertingMultiple As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations2 As System.Windows.Forms.Label
    Friend WithEvents pbAnimation As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PieChartControl1 As System.Drawing.PieChart.PieChartControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblWhiteSpace As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblGotoWarnings As System.Windows.Forms.Label
    Friend WithEvents lblOnErrorResumeNextWarnings As System.Windows.Forms.Label
    Friend WithEvents lblStaticConstructorWarnings As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents llOnErrorResumeNextHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents llStaticConstructorHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents PieChartControl2 As System.Drawing.PieChart.PieChartControl
    Friend WithEvents llOnErrorGotoHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOnErrorGotoWarnings As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents llLabelHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLabelWarnings As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents llOtherWarningsHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOtherWarnings As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConvertingMultipleProjects))
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTrialLimitExceeded = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCompilerErrors = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblCongratulations = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pbAnimation = New System.Windows.Forms.PictureBox
        Me.lblConvertingMsg = New System.Windows.Forms.Label
        Me.lblProjectNo = New System.Windows.Forms.Label
        Me.lblConvertingMultiple = New System.Windows.Forms.Label
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.pnlConverting = New System.Windows.Forms.Panel
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblYourProjectsBeingConverted = New System.Windows.Forms.Label
        Me.pnlNoCompilerErrors = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblCongratulations2 = New System.Windows.Forms.Label
        Me.lblProjectsSuccessful = New System.Windows.Forms.Label
        Me.lblCsLines = New System.Windows.Forms.Label
        Me.lblTotalTargetLines = New System.Windows.Forms.Label
        Me.lblVBLines = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PieChartControl1 = New System.Drawing.PieChart.PieChartControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblComments = New System.Windows.Forms.Label
        Me.lblWhiteSpace = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblGotoWarnings = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblOnErrorResumeNextWarnings = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblStaticConstructorWarnings = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.llOnErrorResumeNextHelp = New System.Windows.Forms.LinkLabel
        Me.llGotoHelp = New System.Windows.Forms.LinkLabel
        Me.llStaticConstructorHelp = New System.Windows.Forms.LinkLabel
        Me.Label31 = New System.Windows.Forms.Label
        Me.PieChartControl2 = New System.Drawing.PieChart.PieChartControl
        Me.llOnErrorGotoHelp = New System.Windows.Forms.LinkLabel
        Me.lblOnErrorGotoWarnings = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.llLabelHelp = New System.Windows.Forms.LinkLabel
        Me.lblLabelWarnings = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.llOtherWarningsHelp = New System.Windows.Forms.LinkLabel
        Me.lblOtherWarnings = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblCompilerErrors = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.pnlTrialLimitExceeded.SuspendLayout()
        Me.pnlCompilerErrors.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConverting.SuspendLayout()
        Me.pnlNoCompilerErrors.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTrialLimitExceeded
        '
        Me.pnlTrialLimitExceeded.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlTrialLimitExceeded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label28)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label34)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label35)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label37)
        Me.pnlTrialLimitExceeded.Location = New System.Drawing.Point(848, 80)
        Me.pnlTrialLimitExceeded.Name = "pnlTrialLimitExceeded"
        Me.pnlTrialLimitExceeded.Size = New System.Drawing.Size(159, 210)
        Me.pnlTrialLimitExceeded.TabIndex = 73
        Me.pnlTrialLimitExceeded.Visible = False
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(136, 48)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "You must purchase the full version to convert this program."
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label34.Location = New System.Drawing.Point(40, 184)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(112, 16)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Done"
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.Location = New System.Drawing.Point(40, 168)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(112, 24)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Estimated Time Left:"
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label37.Location = New System.Drawing.Point(8, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(144, 56)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Unfortunately, your project could not be converted because it is longer than the " & _
        "trial limit of 1100 lines.  "
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompilerErrors.Controls.Add(Me.Label14)
        Me.pnlCompilerErrors.Controls.Add(Me.Label26)
        Me.pnlCompilerErrors.Controls.Add(Me.Label27)
        Me.pnlCompilerErrors.Controls.Add(Me.Label18)
        Me.pnlCompilerErrors.Controls.Add(Me.Label19)
        Me.pnlCompilerErrors.Controls.Add(Me.Label20)
        Me.pnlCompilerErrors.Controls.Add(Me.Label21)
        Me.pnlCompilerErrors.Controls.Add(Me.lblCongratulations)
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(696, 88)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(159, 216)
        Me.pnlCompilerErrors.TabIndex = 72
        Me.pnlCompilerErrors.Visible = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(32, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 40)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Review and fix any LorneRex Warnings"
        '
        'Label26
        '
        Me.Label26.ImageIndex = 2
        Me.Label26.ImageList = Me.ImageList2
        Me.Label26.Location = New System.Drawing.Point(13, 64)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(16, 16)
        Me.Label26.TabIndex = 10
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(32, 64)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 32)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "Manually Fix Compiler Errors"
        '
        'Label18
        '
        Me.Label18.ImageIndex = 2
        Me.Label18.ImageList = Me.ImageList2
        Me.Label18.Location = New System.Drawing.Point(16, 160)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(16, 16)
        Me.Label18.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.ImageIndex = 2
        Me.Label19.ImageList = Me.ImageList2
        Me.Label19.Location = New System.Drawing.Point(13, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 16)
        Me.Label19.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Navy
        Me.Label20.Location = New System.Drawing.Point(32, 160)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 32)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Test Runtime Behavour"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(32, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 18)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Review TODO Tasks"
        '
        'lblCongratulations
        '
        Me.lblCongratulations.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations.Name = "lblCongratulations"
        Me.lblCongratulations.Size = New System.Drawing.Size(144, 48)
        Me.lblCongratulations.TabIndex = 0
        Me.lblCongratulations.Text = "Congratulations - Your projects were converted to C#!  You should now:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(184, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 16)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Projects Converted:"
        '
        'Timer1
        '
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(168, 449)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(512, 24)
        Me.pbStatus.TabIndex = 59
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.pbAnimation)
        Me.Panel2.Controls.Add(Me.lblConvertingMsg)
        Me.Panel2.Controls.Add(Me.lblProjectNo)
        Me.Panel2.Controls.Add(Me.lblConvertingMultiple)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(696, 64)
        Me.Panel2.TabIndex = 57
        '
        'pbAnimation
        '
        Me.pbAnimation.Image = CType(resources.GetObject("pbAnimation.Image"), System.Drawing.Image)
        Me.pbAnimation.Location = New System.Drawing.Point(312, 7)
        Me.pbAnimation.Name = "pbAnimation"
        Me.pbAnimation.Size = New System.Drawing.Size(192, 30)
        Me.pbAnimation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbAnimation.TabIndex = 3
        Me.pbAnimation.TabStop = False
        '
        'lblConvertingMsg
        '
        Me.lblConvertingMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingMsg.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.lblConvertingMsg.Image = CType(resources.GetObject("lblConvertingMsg.Image"), System.Drawing.Image)
        Me.lblConvertingMsg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingMsg.Location = New System.Drawing.Point(8, 40)
        Me.lblConvertingMsg.Name = "lblConvertingMsg"
        Me.lblConvertingMsg.Size = New System.Drawing.Size(480, 16)
        Me.lblConvertingMsg.TabIndex = 2
        Me.lblConvertingMsg.Text = "      Converting: project"
        Me.lblConvertingMsg.Visible = False
        '
        'lblProjectNo
        '
        Me.lblProjectNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectNo.ForeColor = System.Drawing.Color.Blue
        Me.lblProjectNo.Location = New System.Drawing.Point(232, 18)
        Me.lblProjectNo.Name = "lblProjectNo"
        Me.lblProjectNo.Size = New System.Drawing.Size(80, 16)
        Me.lblProjectNo.TabIndex = 1
        Me.lblProjectNo.Text = "(0 of 0)"
        '
        'lblConvertingMultiple
        '
        Me.lblConvertingMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingMultiple.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingMultiple.Location = New System.Drawing.Point(8, 18)
        Me.lblConvertingMultiple.Name = "lblConvertingMultiple"
        Me.lblConvertingMultiple.Size = New System.Drawing.Size(216, 16)
        Me.lblConvertingMultiple.TabIndex = 0
        Me.lblConvertingMultiple.Text = "Converting VB.Net Projects to J#"
        Me.lblConvertingMultiple.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 488)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(696, 22)
        Me.sbStatus.TabIndex = 60
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.Icon = CType(resources.GetObject("sbpStatus.Icon"), System.Drawing.Icon)
        Me.sbpStatus.Width = 150
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Icon = CType(resources.GetObject("sbpConverting.Icon"), System.Drawing.Icon)
        Me.sbpConverting.Width = 470
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 60
        '
        'pnlConverting
        '
        Me.pnlConverting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.pnlConverting.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlConverting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlConverting.Controls.Add(Me.lblEstimatedTimeLeft)
        Me.pnlConverting.Controls.Add(Me.Label9)
        Me.pnlConverting.Controls.Add(Me.Label4)
        Me.pnlConverting.Controls.Add(Me.Label3)
        Me.pnlConverting.Controls.Add(Me.lblYourProjectsBeingConverted)
        Me.pnlConverting.Location = New System.Drawing.Point(0, 64)
        Me.pnlConverting.Name = "pnlConverting"
        Me.pnlConverting.Size = New System.Drawing.Size(159, 417)
        Me.pnlConverting.TabIndex = 58
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(40, 385)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(112, 16)
        Me.lblEstimatedTimeLeft.TabIndex = 4
        Me.lblEstimatedTimeLeft.Text = "0 Minutes"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(40, 369)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 24)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Estimated Time Left:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.ImageIndex = 2
        Me.Label4.ImageList = Me.ImageList1
        Me.Label4.Location = New System.Drawing.Point(8, 369)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 24)
        Me.Label4.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 56)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "There may be intermittant pauses as your projects are being converted."
        '
        'lblYourProjectsBeingConverted
        '
        Me.lblYourProjectsBeingConverted.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblYourProjectsBeingConverted.Location = New System.Drawing.Point(8, 16)
        Me.lblYourProjectsBeingConverted.Name = "lblYourProjectsBeingConverted"
        Me.lblYourProjectsBeingConverted.Size = New System.Drawing.Size(144, 32)
        Me.lblYourProjectsBeingConverted.TabIndex = 0
        Me.lblYourProjectsBeingConverted.Text = "Your projects are now being converted to C#."
        '
        'pnlNoCompilerErrors
        '
        Me.pnlNoCompilerErrors.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlNoCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label17)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label16)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label15)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label13)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label7)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label8)
        Me.pnlNoCompilerErrors.Controls.Add(Me.lblCongratulations2)
        Me.pnlNoCompilerErrors.Location = New System.Drawing.Point(824, 312)
        Me.pnlNoCompilerErrors.Name = "pnlNoCompilerErrors"
        Me.pnlNoCompilerErrors.Size = New System.Drawing.Size(159, 232)
        Me.pnlNoCompilerErrors.TabIndex = 71
        Me.pnlNoCompilerErrors.Visible = False
        '
        'Label17
        '
        Me.Label17.ImageIndex = 2
        Me.Label17.ImageList = Me.ImageList2
        Me.Label17.Location = New System.Drawing.Point(16, 139)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(16, 16)
        Me.Label17.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.ImageIndex = 2
        Me.Label16.ImageList = Me.ImageList2
        Me.Label16.Location = New System.Drawing.Point(13, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 16)
        Me.Label16.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(32, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 24)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Test Runtime Behavour"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(32, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 40)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Review and fix any LorneRex Warnings"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label7.Location = New System.Drawing.Point(40, 206)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Done"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(40, 190)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 24)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Estimated Time Left:"
        '
        'lblCongratulations2
        '
        Me.lblCongratulations2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations2.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations2.Name = "lblCongratulations2"
        Me.lblCongratulations2.Size = New System.Drawing.Size(144, 72)
        Me.lblCongratulations2.TabIndex = 0
        Me.lblCongratulations2.Text = "Congratulations - all your projects were successfully converted to C#.  You shoul" & _
        "d now:"
        '
        'lblProjectsSuccessful
        '
        Me.lblProjectsSuccessful.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblProjectsSuccessful.Location = New System.Drawing.Point(352, 88)
        Me.lblProjectsSuccessful.Name = "lblProjectsSuccessful"
        Me.lblProjectsSuccessful.Size = New System.Drawing.Size(48, 16)
        Me.lblProjectsSuccessful.TabIndex = 74
        Me.lblProjectsSuccessful.Text = "0"
        Me.lblProjectsSuccessful.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCsLines
        '
        Me.lblCsLines.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCsLines.Location = New System.Drawing.Point(312, 152)
        Me.lblCsLines.Name = "lblCsLines"
        Me.lblCsLines.Size = New System.Drawing.Size(88, 16)
        Me.lblCsLines.TabIndex = 86
        Me.lblCsLines.Text = "0"
        Me.lblCsLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTargetLines
        '
        Me.lblTotalTargetLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTargetLines.Location = New System.Drawing.Point(200, 152)
        Me.lblTotalTargetLines.Name = "lblTotalTargetLines"
        Me.lblTotalTargetLines.Size = New System.Drawing.Size(104, 16)
        Me.lblTotalTargetLines.TabIndex = 85
        Me.lblTotalTargetLines.Text = "J# lines of code"
        '
        'lblVBLines
        '
        Me.lblVBLines.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblVBLines.Location = New System.Drawing.Point(312, 136)
        Me.lblVBLines.Name = "lblVBLines"
        Me.lblVBLines.Size = New System.Drawing.Size(88, 16)
        Me.lblVBLines.TabIndex = 84
        Me.lblVBLines.Text = "0"
        Me.lblVBLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(200, 136)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(120, 16)
        Me.Label29.TabIndex = 83
        Me.Label29.Text = "VB.Net lines of code"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(184, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 82
        Me.Label11.Text = "Lines of Code:"
        '
        'PieChartControl1
        '
        Me.PieChartControl1.Location = New System.Drawing.Point(472, 136)
        Me.PieChartControl1.Name = "PieChartControl1"
        Me.PieChartControl1.Size = New System.Drawing.Size(208, 96)
        Me.PieChartControl1.TabIndex = 87
        Me.PieChartControl1.ToolTips = Nothing
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(472, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "Your Code:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(552, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 89
        Me.Label2.Text = "Comments:"
        '
        'lblComments
        '
        Me.lblComments.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblComments.Location = New System.Drawing.Point(624, 88)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(64, 16)
        Me.lblComments.TabIndex = 90
        Me.lblComments.Text = "0%"
        '
        'lblWhiteSpace
        '
        Me.lblWhiteSpace.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblWhiteSpace.Location = New System.Drawing.Point(624, 104)
        Me.lblWhiteSpace.Name = "lblWhiteSpace"
        Me.lblWhiteSpace.Size = New System.Drawing.Size(64, 16)
        Me.lblWhiteSpace.TabIndex = 92
        Me.lblWhiteSpace.Text = "0%"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(552, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 91
        Me.Label12.Text = "White Space:"
        '
        'lblCode
        '
        Me.lblCode.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCode.Location = New System.Drawing.Point(624, 120)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(64, 16)
        Me.lblCode.TabIndex = 94
        Me.lblCode.Text = "0%"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(552, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 16)
        Me.Label22.TabIndex = 93
        Me.Label22.Text = "Code:"
        '
        'lblGotoWarnings
        '
        Me.lblGotoWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblGotoWarnings.Location = New System.Drawing.Point(312, 200)
        Me.lblGotoWarnings.Name = "lblGotoWarnings"
        Me.lblGotoWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblGotoWarnings.TabIndex = 99
        Me.lblGotoWarnings.Text = "0"
        Me.lblGotoWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(200, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 98
        Me.Label10.Text = "Goto "
        '
        'lblOnErrorResumeNextWarnings
        '
        Me.lblOnErrorResumeNextWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblOnErrorResumeNextWarnings.Location = New System.Drawing.Point(312, 248)
        Me.lblOnErrorResumeNextWarnings.Name = "lblOnErrorResumeNextWarnings"
        Me.lblOnErrorResumeNextWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblOnErrorResumeNextWarnings.TabIndex = 97
        Me.lblOnErrorResumeNextWarnings.Text = "0"
        Me.lblOnErrorResumeNextWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(200, 248)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 16)
        Me.Label23.TabIndex = 96
        Me.Label23.Text = "On Error Resume Next"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(184, 176)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 16)
        Me.Label24.TabIndex = 95
        Me.Label24.Text = "Warnings:"
        '
        'lblStaticConstructorWarnings
        '
        Me.lblStaticConstructorWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblStaticConstructorWarnings.Location = New System.Drawing.Point(312, 264)
        Me.lblStaticConstructorWarnings.Name = "lblStaticConstructorWarnings"
        Me.lblStaticConstructorWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblStaticConstructorWarnings.TabIndex = 101
        Me.lblStaticConstructorWarnings.Text = "0"
        Me.lblStaticConstructorWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(200, 264)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(104, 16)
        Me.Label30.TabIndex = 100
        Me.Label30.Text = "Static constructors"
        '
        'llOnErrorResumeNextHelp
        '
        Me.llOnErrorResumeNextHelp.Location = New System.Drawing.Point(408, 248)
        Me.llOnErrorResumeNextHelp.Name = "llOnErrorResumeNextHelp"
        Me.llOnErrorResumeNextHelp.Size = New System.Drawing.Size(32, 16)
        Me.llOnErrorResumeNextHelp.TabIndex = 102
        Me.llOnErrorResumeNextHelp.TabStop = True
        Me.llOnErrorResumeNextHelp.Tag = "On Error Resume Next statements are supported in VB.Net, but not in J#.  Error h" & _
        "andling needs to be rewritten using Try / Catch logic."
        Me.llOnErrorResumeNextHelp.Text = "?"
        '
        'llGotoHelp
        '
        Me.llGotoHelp.Location = New System.Drawing.Point(408, 200)
        Me.llGotoHelp.Name = "llGotoHelp"
        Me.llGotoHelp.Size = New System.Drawing.Size(32, 16)
        Me.llGotoHelp.TabIndex = 103
        Me.llGotoHelp.TabStop = True
        Me.llGotoHelp.Tag = "Goto statements are supported in VB.Net, but not in J#.  Control logic needs to be" & _
        " rewritten."
        Me.llGotoHelp.Text = "?"
        '
        'llStaticConstructorHelp
        '
        Me.llStaticConstructorHelp.Location = New System.Drawing.Point(408, 264)
        Me.llStaticConstructorHelp.Name = "llStaticConstructorHelp"
        Me.llStaticConstructorHelp.Size = New System.Drawing.Size(32, 16)
        Me.llStaticConstructorHelp.TabIndex = 104
        Me.llStaticConstructorHelp.TabStop = True
        Me.llStaticConstructorHelp.Tag = "Static constructors are supported in VB.Net, but not in J#.  "
        Me.llStaticConstructorHelp.Text = "?"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(472, 240)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(184, 16)
        Me.Label31.TabIndex = 105
        Me.Label31.Text = "Your Files (current project):"
        '
        'PieChartControl2
        '
        Me.PieChartControl2.Location = New System.Drawing.Point(472, 256)
        Me.PieChartControl2.Name = "PieChartControl2"
        Me.PieChartControl2.Size = New System.Drawing.Size(208, 144)
        Me.PieChartControl2.TabIndex = 106
        Me.PieChartControl2.ToolTips = Nothing
        '
        'llOnErrorGotoHelp
        '
        Me.llOnErrorGotoHelp.Location = New System.Drawing.Point(408, 232)
        Me.llOnErrorGotoHelp.Name = "llOnErrorGotoHelp"
        Me.llOnErrorGotoHelp.Size = New System.Drawing.Size(32, 16)
        Me.llOnErrorGotoHelp.TabIndex = 110
        Me.llOnErrorGotoHelp.TabStop = True
        Me.llOnErrorGotoHelp.Tag = "On Error Goto statements are supported in VB.Net, but not in J#.  Error handling " & _
        "needs to be rewritten using Try / Catch logic."
        Me.llOnErrorGotoHelp.Text = "?"
        '
        'lblOnErrorGotoWarnings
        '
        Me.lblOnErrorGotoWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblOnErrorGotoWarnings.Location = New System.Drawing.Point(312, 232)
        Me.lblOnErrorGotoWarnings.Name = "lblOnErrorGotoWarnings"
        Me.lblOnErrorGotoWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblOnErrorGotoWarnings.TabIndex = 109
        Me.lblOnErrorGotoWarnings.Text = "0"
        Me.lblOnErrorGotoWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(200, 232)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 16)
        Me.Label33.TabIndex = 108
        Me.Label33.Text = "On Error Goto Label"
        '
        'llLabelHelp
        '
        Me.llLabelHelp.Location = New System.Drawing.Point(408, 216)
        Me.llLabelHelp.Name = "llLabelHelp"
        Me.llLabelHelp.Size = New System.Drawing.Size(32, 16)
        Me.llLabelHelp.TabIndex = 113
        Me.llLabelHelp.TabStop = True
        Me.llLabelHelp.Tag = "Labels are supported in VB.Net, but not in J#.  Control logic needs to be rewritte" & _
        "n."
        Me.llLabelHelp.Text = "?"
        '
        'lblLabelWarnings
        '
        Me.lblLabelWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblLabelWarnings.Location = New System.Drawing.Point(312, 216)
        Me.lblLabelWarnings.Name = "lblLabelWarnings"
        Me.lblLabelWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblLabelWarnings.TabIndex = 112
        Me.lblLabelWarnings.Text = "0"
        Me.lblLabelWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(200, 216)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 16)
        Me.Label38.TabIndex = 111
        Me.Label38.Text = "Label"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(200, 304)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(256, 48)
        Me.Label6.TabIndex = 114
        Me.Label6.Text = "(Warnings will be displayed in Visual Studio when you close this window.  Search " & _
        "for ""LorneRex Warning:"" to find.)"
        '
        'llOtherWarningsHelp
        '
        Me.llOtherWarningsHelp.Location = New System.Drawing.Point(408, 280)
        Me.llOtherWarningsHelp.Name = "llOtherWarningsHelp"
        Me.llOtherWarningsHelp.Size = New System.Drawing.Size(32, 16)
        Me.llOtherWarningsHelp.TabIndex = 117
        Me.llOtherWarningsHelp.TabStop = True
        Me.llOtherWarningsHelp.Tag = "Other VB.Net statements which could not be converted to compilable J# code.  Code" & _
        " will be commented out and must be fixed."
        Me.llOtherWarningsHelp.Text = "?"
        '
        'lblOtherWarnings
        '
        Me.lblOtherWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblOtherWarnings.Location = New System.Drawing.Point(312, 280)
        Me.lblOtherWarnings.Name = "lblOtherWarnings"
        Me.lblOtherWarnings.Size = New System.Drawing.Size(88, 16)
        Me.lblOtherWarnings.TabIndex = 116
        Me.lblOtherWarnings.Text = "0"
        Me.lblOtherWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(200, 280)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(104, 16)
        Me.Label25.TabIndex = 115
        Me.Label25.Text = "Other"
        '
        'lblCompilerErrors
        '
        Me.lblCompilerErrors.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCompilerErrors.Location = New System.Drawing.Point(352, 360)
        Me.lblCompilerErrors.Name = "lblCompilerErrors"
        Me.lblCompilerErrors.Size = New System.Drawing.Size(48, 16)
        Me.lblCompilerErrors.TabIndex = 119
        Me.lblCompilerErrors.Text = "0"
        Me.lblCompilerErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(184, 360)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(136, 16)
        Me.Label36.TabIndex = 118
        Me.Label36.Text = "Compiler Errors:"
        '
        'frmConvertingMultipleProjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 510)
        Me.Controls.Add(Me.lblCompilerErrors)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.llOtherWarningsHelp)
        Me.Controls.Add(Me.lblOtherWarnings)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.llLabelHelp)
        Me.Controls.Add(Me.lblLabelWarnings)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.llOnErrorGotoHelp)
        Me.Controls.Add(Me.lblOnErrorGotoWarnings)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.PieChartControl2)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.llStaticConstructorHelp)
        Me.Controls.Add(Me.llGotoHelp)
        Me.Controls.Add(Me.llOnErrorResumeNextHelp)
        Me.Controls.Add(Me.lblStaticConstructorWarnings)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.lblGotoWarnings)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblOnErrorResumeNextWarnings)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.lblWhiteSpace)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PieChartControl1)
        Me.Controls.Add(Me.lblCsLines)
        Me.Controls.Add(Me.lblTotalTargetLines)
        Me.Controls.Add(Me.lblVBLines)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblProjectsSuccessful)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.pnlConverting)
        Me.Controls.Add(Me.pnlNoCompilerErrors)
        Me.Controls.Add(Me.pnlTrialLimitExceeded)
        Me.Controls.Add(Me.pnlCompilerErrors)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConvertingMultipleProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converting VB.Net Projects to J#"
        Me.pnlTrialLimitExceeded.ResumeLayout(False)
        Me.pnlCompilerErrors.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConverting.ResumeLayout(False)
        Me.pnlNoCompilerErrors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
