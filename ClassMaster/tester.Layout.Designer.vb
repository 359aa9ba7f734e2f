Partial Class tester
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tester))
        Dim dgvcConstructor1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcConInputName As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcConType As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcConInput As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcConButton As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcMethod As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcMethodInputName As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcMethodType As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcMethodInput As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dgvcMethodButton As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.tsmiFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOpenScript = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSaveScript = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiView = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiTools = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSearchGoogle = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSearchMSDN = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiContents = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelpSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiUnlockTrialVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiChkForUpdates = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.tvAsmView = New System.Windows.Forms.TreeView
        Me.ctxTreeView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxToggleFavorite = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxExecute = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxCollapse = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxCollapseType = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMSDNSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxGoogleSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxAssemblySep = New System.Windows.Forms.ToolStripSeparator
        Me.ctxAddAssembly = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxRemoveAssembly = New System.Windows.Forms.ToolStripMenuItem
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.splitpnlLeft = New System.Windows.Forms.Splitter
        Me.pnlDisplay = New System.Windows.Forms.Panel
        Me.displayResults = New IxbeRix.Controls.ObjectDisplay
        Me.lblDisplay = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.splitConParameters = New System.Windows.Forms.SplitContainer
        Me.dgConstructor = New System.Windows.Forms.DataGridView
        Me.InputName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConstInput = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConstButton = New System.Windows.Forms.DataGridViewImageColumn
        Me.lblconstparms = New System.Windows.Forms.Label
        Me.cmbConstructors = New System.Windows.Forms.ComboBox
        Me.dgMethod = New System.Windows.Forms.DataGridView
        Me.MethodInputName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MethodType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MethodInput = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MethodButton = New System.Windows.Forms.DataGridViewImageColumn
        Me.lblMethodParms = New System.Windows.Forms.Label
        Me.dgTBCConstrInput = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dgTBCConstrType = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dgTBCConstrName = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dgTBCInput = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dgTBCType = New System.Windows.Forms.DataGridTextBoxColumn
        Me.dgTBCName = New System.Windows.Forms.DataGridTextBoxColumn
        Me.tsMain = New System.Windows.Forms.ToolStripContainer
        Me.statusStrip = New System.Windows.Forms.StatusStrip
        Me.ssObject = New System.Windows.Forms.ToolStripStatusLabel
        Me.ssBusy = New System.Windows.Forms.ToolStripStatusLabel
        Me.ssTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsMainStrip = New System.Windows.Forms.ToolStrip
        Me.tsbExecute = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAddRef = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbMSDN = New System.Windows.Forms.ToolStripButton
        Me.tsbGoogle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbViewClipboard = New System.Windows.Forms.ToolStripButton
        Me.tsbFavorites = New System.Windows.Forms.ToolStripButton
        Me.TreeViewTypeImageList = New IxbeRix.TypeImages.TypeImageList
        Me.MenuStrip1.SuspendLayout()
        Me.ctxTreeView.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.pnlDisplay.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.splitConParameters.Panel1.SuspendLayout()
        Me.splitConParameters.Panel2.SuspendLayout()
        Me.splitConParameters.SuspendLayout()
        CType(Me.dgConstructor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.ContentPanel.SuspendLayout()
        Me.tsMain.TopToolStripPanel.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        Me.tsMainStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFile, Me.tsmiView, Me.tsmiTools, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1099, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmiFile
        '
        Me.tsmiFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpenScript, Me.tsmiSaveScript, Me.ToolStripSeparator3, Me.tsmiExit})
        Me.tsmiFile.Name = "tsmiFile"
        Me.tsmiFile.Size = New System.Drawing.Size(35, 20)
        Me.tsmiFile.Text = "File"
        '
        'tsmiOpenScript
        '
        Me.tsmiOpenScript.Image = CType(resources.GetObject("tsmiOpenScript.Image"), System.Drawing.Image)
        Me.tsmiOpenScript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiOpenScript.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiOpenScript.Name = "tsmiOpenScript"
        Me.tsmiOpenScript.Size = New System.Drawing.Size(160, 28)
        Me.tsmiOpenScript.Text = "Open Script..."
        '
        'tsmiSaveScript
        '
        Me.tsmiSaveScript.Image = CType(resources.GetObject("tsmiSaveScript.Image"), System.Drawing.Image)
        Me.tsmiSaveScript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSaveScript.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiSaveScript.Name = "tsmiSaveScript"
        Me.tsmiSaveScript.Size = New System.Drawing.Size(160, 28)
        Me.tsmiSaveScript.Text = "Save Script..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(157, 6)
        '
        'tsmiExit
        '
        Me.tsmiExit.Name = "tsmiExit"
        Me.tsmiExit.Size = New System.Drawing.Size(160, 28)
        Me.tsmiExit.Text = "E&xit"
        '
        'tsmiView
        '
        Me.tsmiView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOptions})
        Me.tsmiView.Name = "tsmiView"
        Me.tsmiView.Size = New System.Drawing.Size(41, 20)
        Me.tsmiView.Text = "View"
        '
        'tsmiOptions
        '
        Me.tsmiOptions.Image = CType(resources.GetObject("tsmiOptions.Image"), System.Drawing.Image)
        Me.tsmiOptions.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiOptions.Name = "tsmiOptions"
        Me.tsmiOptions.Size = New System.Drawing.Size(134, 22)
        Me.tsmiOptions.Text = "Options..."
        '
        'tsmiTools
        '
        Me.tsmiTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSearchGoogle, Me.tsmiSearchMSDN})
        Me.tsmiTools.Name = "tsmiTools"
        Me.tsmiTools.Size = New System.Drawing.Size(44, 20)
        Me.tsmiTools.Text = "Tools"
        '
        'tsmiSearchGoogle
        '
        Me.tsmiSearchGoogle.Enabled = False
        Me.tsmiSearchGoogle.Image = CType(resources.GetObject("tsmiSearchGoogle.Image"), System.Drawing.Image)
        Me.tsmiSearchGoogle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSearchGoogle.Name = "tsmiSearchGoogle"
        Me.tsmiSearchGoogle.Size = New System.Drawing.Size(161, 28)
        Me.tsmiSearchGoogle.Text = "Search Google"
        '
        'tsmiSearchMSDN
        '
        Me.tsmiSearchMSDN.Enabled = False
        Me.tsmiSearchMSDN.Image = CType(resources.GetObject("tsmiSearchMSDN.Image"), System.Drawing.Image)
        Me.tsmiSearchMSDN.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSearchMSDN.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiSearchMSDN.Name = "tsmiSearchMSDN"
        Me.tsmiSearchMSDN.Size = New System.Drawing.Size(161, 28)
        Me.tsmiSearchMSDN.Text = "Search MSDN"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiContents, Me.tsmiIndex, Me.tsmiHelpSearch, Me.ToolStripSeparator4, Me.tsmiUnlockTrialVersion, Me.tsmiChkForUpdates, Me.ToolStripSeparator5, Me.tsmiAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'tsmiContents
        '
        Me.tsmiContents.Enabled = False
        Me.tsmiContents.Image = CType(resources.GetObject("tsmiContents.Image"), System.Drawing.Image)
        Me.tsmiContents.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiContents.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiContents.Name = "tsmiContents"
        Me.tsmiContents.Size = New System.Drawing.Size(193, 28)
        Me.tsmiContents.Text = "Contents..."
        '
        'tsmiIndex
        '
        Me.tsmiIndex.Enabled = False
        Me.tsmiIndex.Image = CType(resources.GetObject("tsmiIndex.Image"), System.Drawing.Image)
        Me.tsmiIndex.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiIndex.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiIndex.Name = "tsmiIndex"
        Me.tsmiIndex.Size = New System.Drawing.Size(193, 28)
        Me.tsmiIndex.Text = "Index..."
        '
        'tsmiHelpSearch
        '
        Me.tsmiHelpSearch.Enabled = False
        Me.tsmiHelpSearch.Image = CType(resources.GetObject("tsmiHelpSearch.Image"), System.Drawing.Image)
        Me.tsmiHelpSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiHelpSearch.Name = "tsmiHelpSearch"
        Me.tsmiHelpSearch.Size = New System.Drawing.Size(193, 28)
        Me.tsmiHelpSearch.Text = "Search..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(190, 6)
        '
        'tsmiUnlockTrialVersion
        '
        Me.tsmiUnlockTrialVersion.Image = CType(resources.GetObject("tsmiUnlockTrialVersion.Image"), System.Drawing.Image)
        Me.tsmiUnlockTrialVersion.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiUnlockTrialVersion.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tsmiUnlockTrialVersion.Name = "tsmiUnlockTrialVersion"
        Me.tsmiUnlockTrialVersion.Size = New System.Drawing.Size(193, 28)
        Me.tsmiUnlockTrialVersion.Text = "Unlock trial version..."
        '
        'tsmiChkForUpdates
        '
        Me.tsmiChkForUpdates.Image = CType(resources.GetObject("tsmiChkForUpdates.Image"), System.Drawing.Image)
        Me.tsmiChkForUpdates.Name = "tsmiChkForUpdates"
        Me.tsmiChkForUpdates.Size = New System.Drawing.Size(193, 28)
        Me.tsmiChkForUpdates.Text = "Check for Updates..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(190, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(193, 28)
        Me.tsmiAbout.Text = "About..."
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.Size = New System.Drawing.Size(960, 521)
        '
        'tvAsmView
        '
        Me.tvAsmView.BackColor = System.Drawing.SystemColors.Window
        Me.tvAsmView.ContextMenuStrip = Me.ctxTreeView
        Me.tvAsmView.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvAsmView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvAsmView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tvAsmView.FullRowSelect = True
        Me.tvAsmView.HideSelection = False
        Me.tvAsmView.HotTracking = True
        Me.tvAsmView.Location = New System.Drawing.Point(0, 0)
        Me.tvAsmView.MinimumSize = New System.Drawing.Size(150, 150)
        Me.tvAsmView.Name = "tvAsmView"
        Me.tvAsmView.Size = New System.Drawing.Size(320, 553)
        Me.tvAsmView.TabIndex = 14
        '
        'ctxTreeView
        '
        Me.ctxTreeView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxToggleFavorite, Me.ctxExecute, Me.ctxCollapse, Me.ctxCollapseType, Me.ctxMSDNSearch, Me.ctxGoogleSearch, Me.ctxAssemblySep, Me.ctxAddAssembly, Me.ctxRemoveAssembly})
        Me.ctxTreeView.Name = "ctxTreeView"
        Me.ctxTreeView.Size = New System.Drawing.Size(181, 234)
        '
        'ctxToggleFavorite
        '
        Me.ctxToggleFavorite.Image = CType(resources.GetObject("ctxToggleFavorite.Image"), System.Drawing.Image)
        Me.ctxToggleFavorite.Name = "ctxToggleFavorite"
        Me.ctxToggleFavorite.Size = New System.Drawing.Size(180, 28)
        Me.ctxToggleFavorite.Text = "Toggle Favorite"
        Me.ctxToggleFavorite.Visible = False
        '
        'ctxExecute
        '
        Me.ctxExecute.Image = CType(resources.GetObject("ctxExecute.Image"), System.Drawing.Image)
        Me.ctxExecute.Name = "ctxExecute"
        Me.ctxExecute.Size = New System.Drawing.Size(180, 28)
        Me.ctxExecute.Text = "Execute"
        Me.ctxExecute.Visible = False
        '
        'ctxCollapse
        '
        Me.ctxCollapse.Image = CType(resources.GetObject("ctxCollapse.Image"), System.Drawing.Image)
        Me.ctxCollapse.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.ctxCollapse.Name = "ctxCollapse"
        Me.ctxCollapse.Size = New System.Drawing.Size(180, 28)
        Me.ctxCollapse.Text = "Collapse Assembly"
        '
        'ctxCollapseType
        '
        Me.ctxCollapseType.Image = CType(resources.GetObject("ctxCollapseType.Image"), System.Drawing.Image)
        Me.ctxCollapseType.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.ctxCollapseType.Name = "ctxCollapseType"
        Me.ctxCollapseType.Size = New System.Drawing.Size(180, 28)
        Me.ctxCollapseType.Text = "Collapse Type"
        '
        'ctxMSDNSearch
        '
        Me.ctxMSDNSearch.Image = CType(resources.GetObject("ctxMSDNSearch.Image"), System.Drawing.Image)
        Me.ctxMSDNSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ctxMSDNSearch.Name = "ctxMSDNSearch"
        Me.ctxMSDNSearch.Size = New System.Drawing.Size(180, 28)
        Me.ctxMSDNSearch.Text = "MSDN Search"
        '
        'ctxGoogleSearch
        '
        Me.ctxGoogleSearch.Image = CType(resources.GetObject("ctxGoogleSearch.Image"), System.Drawing.Image)
        Me.ctxGoogleSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ctxGoogleSearch.Name = "ctxGoogleSearch"
        Me.ctxGoogleSearch.Size = New System.Drawing.Size(180, 28)
        Me.ctxGoogleSearch.Text = "Google Search"
        '
        'ctxAssemblySep
        '
        Me.ctxAssemblySep.Name = "ctxAssemblySep"
        Me.ctxAssemblySep.Size = New System.Drawing.Size(177, 6)
        '
        'ctxAddAssembly
        '
        Me.ctxAddAssembly.Image = CType(resources.GetObject("ctxAddAssembly.Image"), System.Drawing.Image)
        Me.ctxAddAssembly.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ctxAddAssembly.Name = "ctxAddAssembly"
        Me.ctxAddAssembly.Size = New System.Drawing.Size(180, 28)
        Me.ctxAddAssembly.Text = "Add Assembly"
        Me.ctxAddAssembly.Visible = False
        '
        'ctxRemoveAssembly
        '
        Me.ctxRemoveAssembly.Image = CType(resources.GetObject("ctxRemoveAssembly.Image"), System.Drawing.Image)
        Me.ctxRemoveAssembly.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ctxRemoveAssembly.Name = "ctxRemoveAssembly"
        Me.ctxRemoveAssembly.Size = New System.Drawing.Size(180, 28)
        Me.ctxRemoveAssembly.Text = "Remove Assembly"
        Me.ctxRemoveAssembly.Visible = False
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(320, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 553)
        Me.Splitter2.TabIndex = 20
        Me.Splitter2.TabStop = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.splitpnlLeft)
        Me.pnlLeft.Controls.Add(Me.pnlDisplay)
        Me.pnlLeft.Controls.Add(Me.Panel2)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft.Location = New System.Drawing.Point(323, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(776, 553)
        Me.pnlLeft.TabIndex = 22
        '
        'splitpnlLeft
        '
        Me.splitpnlLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitpnlLeft.Location = New System.Drawing.Point(0, 300)
        Me.splitpnlLeft.Name = "splitpnlLeft"
        Me.splitpnlLeft.Size = New System.Drawing.Size(776, 3)
        Me.splitpnlLeft.TabIndex = 24
        Me.splitpnlLeft.TabStop = False
        '
        'pnlDisplay
        '
        Me.pnlDisplay.BackColor = System.Drawing.Color.White
        Me.pnlDisplay.Controls.Add(Me.displayResults)
        Me.pnlDisplay.Controls.Add(Me.lblDisplay)
        Me.pnlDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDisplay.Location = New System.Drawing.Point(0, 300)
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Size = New System.Drawing.Size(776, 253)
        Me.pnlDisplay.TabIndex = 23
        '
        'displayResults
        '
        Me.displayResults.AutoSize = True
        Me.displayResults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.displayResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.displayResults.DisplayClipboard = True
        Me.displayResults.DisplayCloseAllEditors = False
        Me.displayResults.DisplayDataGridViewVisualizer = True
        Me.displayResults.DisplayDelete = True
        Me.displayResults.DisplayEditCombo = False
        Me.displayResults.DisplayGoto = True
        Me.displayResults.DisplayHtmlVisualizer = True
        Me.displayResults.DisplayInternals = False
        Me.displayResults.DisplayListVisualizer = False
        Me.displayResults.DisplayPropertyGridVisualizer = True
        Me.displayResults.DisplaySave = False
        Me.displayResults.DisplayTextVisualizer = False
        Me.displayResults.DisplayXmlVisualizer = True
        Me.displayResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.displayResults.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.displayResults.Location = New System.Drawing.Point(0, 23)
        Me.displayResults.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.displayResults.Name = "displayResults"
        Me.displayResults.Size = New System.Drawing.Size(776, 230)
        Me.displayResults.TabIndex = 24
        '
        'lblDisplay
        '
        Me.lblDisplay.BackColor = System.Drawing.Color.MidnightBlue
        Me.lblDisplay.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplay.ForeColor = System.Drawing.Color.White
        Me.lblDisplay.Location = New System.Drawing.Point(0, 0)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(776, 23)
        Me.lblDisplay.TabIndex = 23
        Me.lblDisplay.Text = " Results"
        Me.lblDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.splitConParameters)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.MinimumSize = New System.Drawing.Size(150, 275)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(776, 300)
        Me.Panel2.TabIndex = 22
        '
        'splitConParameters
        '
        Me.splitConParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitConParameters.Location = New System.Drawing.Point(0, 0)
        Me.splitConParameters.Name = "splitConParameters"
        Me.splitConParameters.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitConParameters.Panel1
        '
        Me.splitConParameters.Panel1.Controls.Add(Me.dgConstructor)
        Me.splitConParameters.Panel1.Controls.Add(Me.lblconstparms)
        Me.splitConParameters.Panel1.Controls.Add(Me.cmbConstructors)
        '
        'splitConParameters.Panel2
        '
        Me.splitConParameters.Panel2.Controls.Add(Me.dgMethod)
        Me.splitConParameters.Panel2.Controls.Add(Me.lblMethodParms)
        Me.splitConParameters.Size = New System.Drawing.Size(776, 300)
        Me.splitConParameters.SplitterDistance = 150
        Me.splitConParameters.SplitterWidth = 3
        Me.splitConParameters.TabIndex = 19
        '
        'dgConstructor
        '
        Me.dgConstructor.AllowUserToAddRows = False
        Me.dgConstructor.AllowUserToDeleteRows = False
        Me.dgConstructor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgConstructor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgConstructor.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgConstructor.ColumnHeadersHeight = 20
        Me.dgConstructor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgConstructor.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.InputName, Me.Type, Me.ConstInput, Me.ConstButton})
        dgvcConstructor1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcConstructor1.BackColor = System.Drawing.SystemColors.Window
        dgvcConstructor1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvcConstructor1.ForeColor = System.Drawing.SystemColors.ControlText
        dgvcConstructor1.SelectionBackColor = System.Drawing.Color.Silver
        dgvcConstructor1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dgvcConstructor1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgConstructor.DefaultCellStyle = dgvcConstructor1
        Me.dgConstructor.Location = New System.Drawing.Point(0, 50)
        Me.dgConstructor.MultiSelect = False
        Me.dgConstructor.Name = "dgConstructor"
        Me.dgConstructor.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgConstructor.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgConstructor.RowHeadersWidth = 35
        Me.dgConstructor.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Silver
        Me.dgConstructor.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgConstructor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgConstructor.Size = New System.Drawing.Size(773, 107)
        Me.dgConstructor.TabIndex = 21
        '
        'InputName
        '
        Me.InputName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.InputName.DataPropertyName = "Name"
        dgvcConInputName.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcConInputName.ForeColor = System.Drawing.Color.Black
        dgvcConInputName.SelectionBackColor = System.Drawing.Color.Silver
        dgvcConInputName.SelectionForeColor = System.Drawing.Color.Black
        Me.InputName.DefaultCellStyle = dgvcConInputName
        Me.InputName.Frozen = True
        Me.InputName.HeaderText = "Name"
        Me.InputName.MinimumWidth = 200
        Me.InputName.Name = "InputName"
        Me.InputName.ReadOnly = True
        Me.InputName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.InputName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.InputName.Width = 200
        '
        'Type
        '
        Me.Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Type.DataPropertyName = "Type"
        dgvcConType.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcConType.ForeColor = System.Drawing.Color.Black
        dgvcConType.SelectionBackColor = System.Drawing.Color.Silver
        dgvcConType.SelectionForeColor = System.Drawing.Color.Black
        Me.Type.DefaultCellStyle = dgvcConType
        Me.Type.Frozen = True
        Me.Type.HeaderText = "Type"
        Me.Type.MinimumWidth = 200
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        Me.Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Type.Width = 200
        '
        'ConstInput
        '
        Me.ConstInput.DataPropertyName = "Input"
        dgvcConInput.ForeColor = System.Drawing.Color.Black
        dgvcConInput.NullValue = "Null"
        dgvcConInput.SelectionBackColor = System.Drawing.Color.Silver
        dgvcConInput.SelectionForeColor = System.Drawing.Color.Black
        Me.ConstInput.DefaultCellStyle = dgvcConInput
        Me.ConstInput.Frozen = True
        Me.ConstInput.HeaderText = "Input"
        Me.ConstInput.MinimumWidth = 200
        Me.ConstInput.Name = "ConstInput"
        Me.ConstInput.ReadOnly = True
        Me.ConstInput.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ConstInput.Width = 200
        '
        'ConstButton
        '
        dgvcConButton.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        dgvcConButton.BackColor = System.Drawing.SystemColors.Control
        dgvcConButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvcConButton.ForeColor = System.Drawing.Color.Black
        dgvcConButton.NullValue = resources.GetObject("DataGridViewCellStyle17.NullValue")
        dgvcConButton.SelectionBackColor = System.Drawing.SystemColors.Control
        dgvcConButton.SelectionForeColor = System.Drawing.Color.Black
        Me.ConstButton.DefaultCellStyle = dgvcConButton
        Me.ConstButton.Frozen = True
        Me.ConstButton.HeaderText = ""
        Me.ConstButton.Image = CType(resources.GetObject("ConstButton.Image"), System.Drawing.Image)
        Me.ConstButton.MinimumWidth = 20
        Me.ConstButton.Name = "ConstButton"
        Me.ConstButton.ReadOnly = True
        Me.ConstButton.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ConstButton.Width = 20
        '
        'lblconstparms
        '
        Me.lblconstparms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblconstparms.BackColor = System.Drawing.Color.MidnightBlue
        Me.lblconstparms.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblconstparms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblconstparms.ForeColor = System.Drawing.Color.White
        Me.lblconstparms.Location = New System.Drawing.Point(0, 25)
        Me.lblconstparms.Name = "lblconstparms"
        Me.lblconstparms.Size = New System.Drawing.Size(773, 22)
        Me.lblconstparms.TabIndex = 20
        Me.lblconstparms.Text = "Constructor Parameters"
        Me.lblconstparms.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbConstructors
        '
        Me.cmbConstructors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbConstructors.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConstructors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConstructors.ItemHeight = 13
        Me.cmbConstructors.Location = New System.Drawing.Point(3, 3)
        Me.cmbConstructors.Name = "cmbConstructors"
        Me.cmbConstructors.Size = New System.Drawing.Size(770, 19)
        Me.cmbConstructors.TabIndex = 19
        '
        'dgMethod
        '
        Me.dgMethod.AllowUserToAddRows = False
        Me.dgMethod.AllowUserToDeleteRows = False
        Me.dgMethod.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgMethod.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgMethod.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgMethod.ColumnHeadersHeight = 20
        Me.dgMethod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgMethod.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MethodInputName, Me.MethodType, Me.MethodInput, Me.MethodButton})
        dgvcMethod.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcMethod.BackColor = System.Drawing.SystemColors.Window
        dgvcMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvcMethod.ForeColor = System.Drawing.SystemColors.ControlText
        dgvcMethod.SelectionBackColor = System.Drawing.Color.Silver
        dgvcMethod.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dgvcMethod.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgMethod.DefaultCellStyle = dgvcMethod
        Me.dgMethod.Location = New System.Drawing.Point(0, 25)
        Me.dgMethod.Name = "dgMethod"
        Me.dgMethod.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgMethod.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgMethod.RowHeadersWidth = 35
        Me.dgMethod.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgMethod.RowTemplate.ReadOnly = True
        Me.dgMethod.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMethod.ShowCellErrors = False
        Me.dgMethod.ShowEditingIcon = False
        Me.dgMethod.ShowRowErrors = False
        Me.dgMethod.Size = New System.Drawing.Size(773, 122)
        Me.dgMethod.TabIndex = 1
        '
        'MethodInputName
        '
        Me.MethodInputName.DataPropertyName = "Name"
        dgvcMethodInputName.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcMethodInputName.SelectionBackColor = System.Drawing.Color.Silver
        dgvcMethodInputName.SelectionForeColor = System.Drawing.Color.Black
        Me.MethodInputName.DefaultCellStyle = dgvcMethodInputName
        Me.MethodInputName.Frozen = True
        Me.MethodInputName.HeaderText = "Name"
        Me.MethodInputName.MinimumWidth = 200
        Me.MethodInputName.Name = "MethodInputName"
        Me.MethodInputName.ReadOnly = True
        Me.MethodInputName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MethodInputName.Width = 200
        '
        'MethodType
        '
        Me.MethodType.DataPropertyName = "Type"
        dgvcMethodType.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvcMethodType.SelectionBackColor = System.Drawing.Color.Silver
        dgvcMethodType.SelectionForeColor = System.Drawing.Color.Black
        Me.MethodType.DefaultCellStyle = dgvcMethodType
        Me.MethodType.Frozen = True
        Me.MethodType.HeaderText = "Type"
        Me.MethodType.MinimumWidth = 200
        Me.MethodType.Name = "MethodType"
        Me.MethodType.ReadOnly = True
        Me.MethodType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MethodType.Width = 200
        '
        'MethodInput
        '
        Me.MethodInput.DataPropertyName = "Input"
        dgvcMethodInput.NullValue = "Null"
        dgvcMethodInput.SelectionBackColor = System.Drawing.Color.Silver
        dgvcMethodInput.SelectionForeColor = System.Drawing.Color.Black
        Me.MethodInput.DefaultCellStyle = dgvcMethodInput
        Me.MethodInput.Frozen = True
        Me.MethodInput.HeaderText = "Input"
        Me.MethodInput.MinimumWidth = 200
        Me.MethodInput.Name = "MethodInput"
        Me.MethodInput.ReadOnly = True
        Me.MethodInput.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MethodInput.Width = 200
        '
        'MethodButton
        '
        dgvcMethodButton.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        dgvcMethodButton.BackColor = System.Drawing.SystemColors.Control
        dgvcMethodButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvcMethodButton.ForeColor = System.Drawing.Color.Black
        dgvcMethodButton.NullValue = resources.GetObject("DataGridViewCellStyle24.NullValue")
        dgvcMethodButton.SelectionBackColor = System.Drawing.SystemColors.Control
        dgvcMethodButton.SelectionForeColor = System.Drawing.Color.Black
        Me.MethodButton.DefaultCellStyle = dgvcMethodButton
        Me.MethodButton.Frozen = True
        Me.MethodButton.HeaderText = ""
        Me.MethodButton.Image = CType(resources.GetObject("MethodButton.Image"), System.Drawing.Image)
        Me.MethodButton.MinimumWidth = 20
        Me.MethodButton.Name = "MethodButton"
        Me.MethodButton.ReadOnly = True
        Me.MethodButton.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MethodButton.ToolTipText = "Edit"
        Me.MethodButton.Width = 20
        '
        'lblMethodParms
        '
        Me.lblMethodParms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMethodParms.BackColor = System.Drawing.Color.MidnightBlue
        Me.lblMethodParms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethodParms.ForeColor = System.Drawing.Color.White
        Me.lblMethodParms.Location = New System.Drawing.Point(3, -3)
        Me.lblMethodParms.Name = "lblMethodParms"
        Me.lblMethodParms.Size = New System.Drawing.Size(773, 25)
        Me.lblMethodParms.TabIndex = 0
        Me.lblMethodParms.Text = "Method Parameters"
        Me.lblMethodParms.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgTBCConstrInput
        '
        Me.dgTBCConstrInput.Format = ""
        Me.dgTBCConstrInput.FormatInfo = Nothing
        Me.dgTBCConstrInput.HeaderText = "Input"
        Me.dgTBCConstrInput.MappingName = "Input"
        Me.dgTBCConstrInput.NullText = """"""
        Me.dgTBCConstrInput.Width = 300
        '
        'dgTBCConstrType
        '
        Me.dgTBCConstrType.Format = ""
        Me.dgTBCConstrType.FormatInfo = Nothing
        Me.dgTBCConstrType.HeaderText = "Type"
        Me.dgTBCConstrType.MappingName = "Type"
        Me.dgTBCConstrType.NullText = """"""
        Me.dgTBCConstrType.ReadOnly = True
        Me.dgTBCConstrType.Width = 350
        '
        'dgTBCConstrName
        '
        Me.dgTBCConstrName.Format = ""
        Me.dgTBCConstrName.FormatInfo = Nothing
        Me.dgTBCConstrName.HeaderText = "Name"
        Me.dgTBCConstrName.MappingName = "Name"
        Me.dgTBCConstrName.NullText = """"""
        Me.dgTBCConstrName.ReadOnly = True
        Me.dgTBCConstrName.Width = 75
        '
        'dgTBCInput
        '
        Me.dgTBCInput.Format = ""
        Me.dgTBCInput.FormatInfo = Nothing
        Me.dgTBCInput.HeaderText = "Input"
        Me.dgTBCInput.MappingName = "Input"
        Me.dgTBCInput.NullText = """"""
        Me.dgTBCInput.Width = 300
        '
        'dgTBCType
        '
        Me.dgTBCType.Format = ""
        Me.dgTBCType.FormatInfo = Nothing
        Me.dgTBCType.HeaderText = "Type"
        Me.dgTBCType.MappingName = "Type"
        Me.dgTBCType.NullText = """"""
        Me.dgTBCType.ReadOnly = True
        Me.dgTBCType.Width = 350
        '
        'dgTBCName
        '
        Me.dgTBCName.Format = ""
        Me.dgTBCName.FormatInfo = Nothing
        Me.dgTBCName.HeaderText = "Name"
        Me.dgTBCName.MappingName = "Name"
        Me.dgTBCName.NullText = """"""
        Me.dgTBCName.Width = 75
        '
        'tsMain
        '
        Me.tsMain.BottomToolStripPanelVisible = False
        '
        'tsMain.ContentPanel
        '
        Me.tsMain.ContentPanel.AutoScroll = True
        Me.tsMain.ContentPanel.Controls.Add(Me.pnlLeft)
        Me.tsMain.ContentPanel.Controls.Add(Me.Splitter2)
        Me.tsMain.ContentPanel.Controls.Add(Me.tvAsmView)
        Me.tsMain.ContentPanel.Controls.Add(Me.statusStrip)
        Me.tsMain.ContentPanel.Size = New System.Drawing.Size(1099, 575)
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsMain.LeftToolStripPanelVisible = False
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.RightToolStripPanelVisible = False
        Me.tsMain.Size = New System.Drawing.Size(1099, 628)
        Me.tsMain.TabIndex = 25
        Me.tsMain.Text = "tsMain"
        '
        'tsMain.TopToolStripPanel
        '
        Me.tsMain.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.tsMain.TopToolStripPanel.Controls.Add(Me.tsMainStrip)
        '
        'statusStrip
        '
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssObject, Me.ssBusy, Me.ssTime})
        Me.statusStrip.Location = New System.Drawing.Point(0, 553)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(1099, 22)
        Me.statusStrip.TabIndex = 23
        Me.statusStrip.Text = "StatusStrip1"
        '
        'ssObject
        '
        Me.ssObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ssObject.Name = "ssObject"
        Me.ssObject.Size = New System.Drawing.Size(1084, 17)
        Me.ssObject.Spring = True
        Me.ssObject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ssBusy
        '
        Me.ssBusy.Image = CType(resources.GetObject("ssBusy.Image"), System.Drawing.Image)
        Me.ssBusy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ssBusy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ssBusy.Name = "ssBusy"
        Me.ssBusy.Size = New System.Drawing.Size(156, 17)
        Me.ssBusy.Text = "ToolStripStatusLabel1"
        Me.ssBusy.Visible = False
        '
        'ssTime
        '
        Me.ssTime.Image = CType(resources.GetObject("ssTime.Image"), System.Drawing.Image)
        Me.ssTime.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ssTime.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.ssTime.Name = "ssTime"
        Me.ssTime.Size = New System.Drawing.Size(16, 17)
        Me.ssTime.Visible = False
        '
        'tsMainStrip
        '
        Me.tsMainStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMainStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMainStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExecute, Me.ToolStripSeparator6, Me.tsbAddRef, Me.ToolStripSeparator7, Me.tsbOpen, Me.tsbSave, Me.ToolStripSeparator8, Me.tsbMSDN, Me.tsbGoogle, Me.ToolStripSeparator9, Me.tsbViewClipboard, Me.tsbFavorites})
        Me.tsMainStrip.Location = New System.Drawing.Point(0, 24)
        Me.tsMainStrip.Name = "tsMainStrip"
        Me.tsMainStrip.Size = New System.Drawing.Size(1099, 29)
        Me.tsMainStrip.Stretch = True
        Me.tsMainStrip.TabIndex = 24
        '
        'tsbExecute
        '
        Me.tsbExecute.Enabled = False
        Me.tsbExecute.Image = CType(resources.GetObject("tsbExecute.Image"), System.Drawing.Image)
        Me.tsbExecute.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbExecute.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbExecute.Name = "tsbExecute"
        Me.tsbExecute.Size = New System.Drawing.Size(67, 26)
        Me.tsbExecute.Text = "Execute"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 29)
        '
        'tsbAddRef
        '
        Me.tsbAddRef.Image = CType(resources.GetObject("tsbAddRef.Image"), System.Drawing.Image)
        Me.tsbAddRef.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAddRef.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddRef.Name = "tsbAddRef"
        Me.tsbAddRef.Size = New System.Drawing.Size(101, 26)
        Me.tsbAddRef.Text = "Add Assembly"
        Me.tsbAddRef.ToolTipText = "Add or remove assembly"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 29)
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(27, 26)
        Me.tsbOpen.Text = "ToolStripButton1"
        Me.tsbOpen.ToolTipText = "Open saved script"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(27, 26)
        Me.tsbSave.Text = "ToolStripButton1"
        Me.tsbSave.ToolTipText = "Save as script"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 29)
        '
        'tsbMSDN
        '
        Me.tsbMSDN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMSDN.Enabled = False
        Me.tsbMSDN.Image = CType(resources.GetObject("tsbMSDN.Image"), System.Drawing.Image)
        Me.tsbMSDN.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbMSDN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMSDN.Name = "tsbMSDN"
        Me.tsbMSDN.Size = New System.Drawing.Size(27, 26)
        Me.tsbMSDN.Text = "Search MSDN"
        '
        'tsbGoogle
        '
        Me.tsbGoogle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGoogle.Enabled = False
        Me.tsbGoogle.Image = CType(resources.GetObject("tsbGoogle.Image"), System.Drawing.Image)
        Me.tsbGoogle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbGoogle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGoogle.Name = "tsbGoogle"
        Me.tsbGoogle.Size = New System.Drawing.Size(26, 26)
        Me.tsbGoogle.Text = "ToolStripButton1"
        Me.tsbGoogle.ToolTipText = "Search Google"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 29)
        '
        'tsbViewClipboard
        '
        Me.tsbViewClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewClipboard.Image = CType(resources.GetObject("tsbViewClipboard.Image"), System.Drawing.Image)
        Me.tsbViewClipboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbViewClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewClipboard.Name = "tsbViewClipboard"
        Me.tsbViewClipboard.Size = New System.Drawing.Size(27, 26)
        Me.tsbViewClipboard.Text = "Object Clipboard"
        '
        'tsbFavorites
        '
        Me.tsbFavorites.Image = CType(resources.GetObject("tsbFavorites.Image"), System.Drawing.Image)
        Me.tsbFavorites.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFavorites.Name = "tsbFavorites"
        Me.tsbFavorites.Size = New System.Drawing.Size(72, 26)
        Me.tsbFavorites.Text = "Favorites"
        '
        'TreeViewTypeImageList
        '
        Me.TreeViewTypeImageList.BackColor = System.Drawing.Color.Transparent
        Me.TreeViewTypeImageList.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewTypeImageList.Name = "TypeImageList"
        Me.TreeViewTypeImageList.Size = New System.Drawing.Size(48, 33)
        Me.TreeViewTypeImageList.TabIndex = 0
        '
        'tester
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1099, 628)
        Me.Controls.Add(Me.tsMain)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "tester"
        Me.Text = "ClassMaster"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ctxTreeView.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlDisplay.ResumeLayout(False)
        Me.pnlDisplay.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.splitConParameters.Panel1.ResumeLayout(False)
        Me.splitConParameters.Panel2.ResumeLayout(False)
        Me.splitConParameters.ResumeLayout(False)
        CType(Me.dgConstructor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ContentPanel.ResumeLayout(False)
        Me.tsMain.ContentPanel.PerformLayout()
        Me.tsMain.TopToolStripPanel.ResumeLayout(False)
        Me.tsMain.TopToolStripPanel.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.tsMainStrip.ResumeLayout(False)
        Me.tsMainStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
