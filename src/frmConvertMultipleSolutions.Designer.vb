Partial Public Class frmConvertMultipleSolutions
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
	Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
	Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuOpenSolution As System.Windows.Forms.MenuItem
	Friend WithEvents mnuRemoveSolutionFromList As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNewList As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOpenList As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents mnuSaveListAs As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOpenSelectedSolution As System.Windows.Forms.MenuItem
	Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
	Friend WithEvents mnuRemoveSelectedSolution As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuConvertAllSolutions As System.Windows.Forms.MenuItem
	Friend WithEvents mnuConvertSelectedSolutions As System.Windows.Forms.MenuItem
	Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
	Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
	Friend WithEvents lvSolutions As System.Windows.Forms.ListView
	Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuAddSolutions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowStatistics As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOptions As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbConvertSelected As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbConvertAll As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbConversionStatistics As System.Windows.Forms.ToolBarButton
	Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
	Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConvertMultipleSolutions))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuNewList = New System.Windows.Forms.MenuItem
        Me.mnuOpenList = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuSaveList = New System.Windows.Forms.MenuItem
        Me.mnuSaveListAs = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuAddSolutions = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuOpenSelectedSolution = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSelectedSolution = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuConvertAllSolutions = New System.Windows.Forms.MenuItem
        Me.mnuConvertSelectedSolutions = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuShowStatistics = New System.Windows.Forms.MenuItem
        Me.lvSolutions = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuOpenSolution = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSolutionFromList = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbbOpen = New System.Windows.Forms.ToolBarButton
        Me.tbbSave = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.tbbOptions = New System.Windows.Forms.ToolBarButton
        Me.tbbConvertSelected = New System.Windows.Forms.ToolBarButton
        Me.tbbConvertAll = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.tbbConversionStatistics = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem13, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewList, Me.mnuOpenList, Me.MenuItem8, Me.mnuSaveList, Me.mnuSaveListAs, Me.MenuItem6, Me.mnuAddSolutions, Me.MenuItem7, Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuNewList
        '
        Me.mnuNewList.Index = 0
        Me.mnuNewList.Text = "New..."
        '
        'mnuOpenList
        '
        Me.mnuOpenList.Index = 1
        Me.mnuOpenList.Text = "Open..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuSaveList
        '
        Me.mnuSaveList.Index = 3
        Me.mnuSaveList.Text = "Save"
        '
        'mnuSaveListAs
        '
        Me.mnuSaveListAs.Index = 4
        Me.mnuSaveListAs.Text = "Save As..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "-"
        '
        'mnuAddSolutions
        '
        Me.mnuAddSolutions.Index = 6
        Me.mnuAddSolutions.Text = "Add Solutions to List..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 7
        Me.MenuItem7.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 8
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenSelectedSolution, Me.mnuRemoveSelectedSolution})
        Me.MenuItem13.Text = "Solution"
        '
        'mnuOpenSelectedSolution
        '
        Me.mnuOpenSelectedSolution.Index = 0
        Me.mnuOpenSelectedSolution.Text = "Open Selected Solution..."
        '
        'mnuRemoveSelectedSolution
        '
        Me.mnuRemoveSelectedSolution.Index = 1
        Me.mnuRemoveSelectedSolution.Text = "Remove Selected Solutions from List"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConvertAllSolutions, Me.mnuConvertSelectedSolutions, Me.MenuItem11, Me.mnuOptions, Me.MenuItem4, Me.mnuShowStatistics})
        Me.MenuItem2.Text = "Tools"
        '
        'mnuConvertAllSolutions
        '
        Me.mnuConvertAllSolutions.Index = 0
        Me.mnuConvertAllSolutions.Text = "Convert All Solutions in List"
        '
        'mnuConvertSelectedSolutions
        '
        Me.mnuConvertSelectedSolutions.Index = 1
        Me.mnuConvertSelectedSolutions.Text = "Convert Selected Solutions"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "-"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 3
        Me.mnuOptions.Text = "Options..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.Text = "-"
        '
        'mnuShowStatistics
        '
        Me.mnuShowStatistics.Index = 5
        Me.mnuShowStatistics.Text = "Show Statistics..."
        '
        'lvSolutions
        '
        Me.lvSolutions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvSolutions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.lvSolutions.ContextMenu = Me.ContextMenu1
        Me.lvSolutions.FullRowSelect = True
        Me.lvSolutions.GridLines = True
        Me.lvSolutions.Location = New System.Drawing.Point(0, 44)
        Me.lvSolutions.Name = "lvSolutions"
        Me.lvSolutions.Size = New System.Drawing.Size(664, 268)
        Me.lvSolutions.TabIndex = 0
        Me.lvSolutions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Status"
        Me.ColumnHeader7.Width = 109
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Solution"
        Me.ColumnHeader1.Width = 214
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "VB Projects"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "VB Lines"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "J# Lines"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Warnings"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Compiler Errors"
        Me.ColumnHeader6.Width = 85
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenSolution, Me.mnuRemoveSolutionFromList})
        '
        'mnuOpenSolution
        '
        Me.mnuOpenSolution.DefaultItem = True
        Me.mnuOpenSolution.Index = 0
        Me.mnuOpenSolution.Text = "Open..."
        '
        'mnuRemoveSolutionFromList
        '
        Me.mnuRemoveSolutionFromList.Index = 1
        Me.mnuRemoveSolutionFromList.Text = "Remove from List"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "dat"
        Me.SaveFileDialog1.Filter = "Solution List (*.dat)|*.dat"
        Me.SaveFileDialog1.Title = "Save Solution List"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "dat"
        Me.OpenFileDialog1.Filter = "Solution List (*.dat)|*.dat"
        Me.OpenFileDialog1.Title = "Open Solution List"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbOpen, Me.tbbSave, Me.ToolBarButton6, Me.tbbOptions, Me.tbbConvertSelected, Me.tbbConvertAll, Me.ToolBarButton7, Me.tbbConversionStatistics})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(664, 42)
        Me.ToolBar1.TabIndex = 2
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 0
        Me.tbbOpen.Text = "Open..."
        Me.tbbOpen.ToolTipText = "Open a Solutions List"
        '
        'tbbSave
        '
        Me.tbbSave.ImageIndex = 4
        Me.tbbSave.Text = "Save"
        Me.tbbSave.ToolTipText = "Save Current Solutions List"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbOptions
        '
        Me.tbbOptions.ImageIndex = 2
        Me.tbbOptions.Text = "Options..."
        Me.tbbOptions.ToolTipText = "Change Conversion Options"
        '
        'tbbConvertSelected
        '
        Me.tbbConvertSelected.ImageIndex = 1
        Me.tbbConvertSelected.Text = "Convert Selected"
        '
        'tbbConvertAll
        '
        Me.tbbConvertAll.ImageIndex = 1
        Me.tbbConvertAll.Text = "Convert All"
        Me.tbbConvertAll.ToolTipText = "Convert All Solutions in List"
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbConversionStatistics
        '
        Me.tbbConversionStatistics.ImageIndex = 3
        Me.tbbConversionStatistics.Text = "Show Statistics..."
        Me.tbbConversionStatistics.ToolTipText = "Show Conversion Statistics"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 331)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(664, 22)
        Me.sbStatus.TabIndex = 61
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.Icon = CType(resources.GetObject("sbpStatus.Icon"), System.Drawing.Icon)
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Icon = CType(resources.GetObject("sbpConverting.Icon"), System.Drawing.Icon)
        Me.sbpConverting.Width = 488
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 60
        '
        'Timer1
        '
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(0, 313)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(664, 16)
        Me.pbStatus.TabIndex = 62
        '
        'frmConvertMultipleSolutions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 353)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.lvSolutions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmConvertMultipleSolutions"
        Me.Text = "Convert Multiple Solutions"
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
