Partial Class frmNagScreen
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnEnterCode As System.Windows.Forms.Button
    Friend WithEvents btnBuyProgram As System.Windows.Forms.Button
    Friend WithEvents btnGoAway As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNagScreen))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnBuyProgram = New System.Windows.Forms.Button
        Me.btnGoAway = New System.Windows.Forms.Button
        Me.btnEnterCode = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(48, 48)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(432, 48)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "You Have 15 Days Left in Your Trial Period.  There is a Trial Version Limitation " & _
            "of 1100 Lines of Code Per Project. "
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(538, 40)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Thank You for Evaluating the LorneRex VB.Net to J# Converter."
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBuyProgram
        '
        Me.btnBuyProgram.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuyProgram.Image = CType(resources.GetObject("btnBuyProgram.Image"), System.Drawing.Image)
        Me.btnBuyProgram.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuyProgram.Location = New System.Drawing.Point(128, 168)
        Me.btnBuyProgram.Name = "btnBuyProgram"
        Me.btnBuyProgram.Size = New System.Drawing.Size(264, 32)
        Me.btnBuyProgram.TabIndex = 1
        Me.btnBuyProgram.Text = "Go to the Website to Buy..."
        '
        'btnGoAway
        '
        Me.btnGoAway.BackColor = System.Drawing.SystemColors.Control
        Me.btnGoAway.Image = CType(resources.GetObject("btnGoAway.Image"), System.Drawing.Image)
        Me.btnGoAway.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGoAway.Location = New System.Drawing.Point(128, 112)
        Me.btnGoAway.Name = "btnGoAway"
        Me.btnGoAway.Size = New System.Drawing.Size(264, 32)
        Me.btnGoAway.TabIndex = 3
        Me.btnGoAway.Text = "Keep Using Trial Version"
        '
        'btnEnterCode
        '
        Me.btnEnterCode.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnterCode.Image = CType(resources.GetObject("btnEnterCode.Image"), System.Drawing.Image)
        Me.btnEnterCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEnterCode.Location = New System.Drawing.Point(128, 224)
        Me.btnEnterCode.Name = "btnEnterCode"
        Me.btnEnterCode.Size = New System.Drawing.Size(264, 32)
        Me.btnEnterCode.TabIndex = 2
        Me.btnEnterCode.Text = "Enter Registration Code and Get Full Access"
        '
        'frmNagScreen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(538, 280)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnEnterCode)
        Me.Controls.Add(Me.btnGoAway)
        Me.Controls.Add(Me.btnBuyProgram)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNagScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trial Version"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
