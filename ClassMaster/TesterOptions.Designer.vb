<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TesterOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TesterOptions))
        Me.splc = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.splcTab1 = New System.Windows.Forms.SplitContainer
        Me.lbAssemblies = New System.Windows.Forms.ListBox
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.tpDisplay = New System.Windows.Forms.TabPage
        Me.gbFontsColors = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSampleDisplay = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbBackgroundColor = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbFontColors = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbFontSize = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbFonts = New System.Windows.Forms.ComboBox
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.chkToClipboard = New System.Windows.Forms.CheckBox
        Me.chkBookmarkLastTest = New System.Windows.Forms.CheckBox
        Me.chkBackgroundProcess = New System.Windows.Forms.CheckBox
        Me.status = New System.Windows.Forms.StatusStrip
        Me.statuslabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusImage = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.chkScope = New System.Windows.Forms.CheckBox
        Me.chkNamespaces = New System.Windows.Forms.CheckBox
        Me.splc.Panel1.SuspendLayout()
        Me.splc.Panel2.SuspendLayout()
        Me.splc.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.splcTab1.Panel1.SuspendLayout()
        Me.splcTab1.Panel2.SuspendLayout()
        Me.splcTab1.SuspendLayout()
        Me.tpDisplay.SuspendLayout()
        Me.gbFontsColors.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.status.SuspendLayout()
        Me.SuspendLayout()
        '
        'splc
        '
        Me.splc.Cursor = System.Windows.Forms.Cursors.Default
        Me.splc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splc.IsSplitterFixed = True
        Me.splc.Location = New System.Drawing.Point(0, 0)
        Me.splc.Name = "splc"
        Me.splc.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splc.Panel1
        '
        Me.splc.Panel1.Controls.Add(Me.TabControl1)
        Me.splc.Panel1MinSize = 327
        '
        'splc.Panel2
        '
        Me.splc.Panel2.Controls.Add(Me.status)
        Me.splc.Panel2.Controls.Add(Me.btnCancel)
        Me.splc.Panel2.Controls.Add(Me.btnOk)
        Me.splc.Panel2.Controls.Add(Me.btnApply)
        Me.splc.Panel2MinSize = 75
        Me.splc.Size = New System.Drawing.Size(685, 456)
        Me.splc.SplitterDistance = 370
        Me.splc.SplitterWidth = 1
        Me.splc.TabIndex = 5
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.tpDisplay)
        Me.TabControl1.Controls.Add(Me.tpOther)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(685, 370)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.splcTab1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(677, 344)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Assemblies"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'splcTab1
        '
        Me.splcTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcTab1.IsSplitterFixed = True
        Me.splcTab1.Location = New System.Drawing.Point(0, 0)
        Me.splcTab1.Name = "splcTab1"
        Me.splcTab1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splcTab1.Panel1
        '
        Me.splcTab1.Panel1.Controls.Add(Me.lbAssemblies)
        Me.splcTab1.Panel1MinSize = 75
        '
        'splcTab1.Panel2
        '
        Me.splcTab1.Panel2.Controls.Add(Me.btnRemove)
        Me.splcTab1.Panel2.Controls.Add(Me.btnAdd)
        Me.splcTab1.Panel2MinSize = 50
        Me.splcTab1.Size = New System.Drawing.Size(677, 344)
        Me.splcTab1.SplitterDistance = 289
        Me.splcTab1.SplitterWidth = 1
        Me.splcTab1.TabIndex = 6
        '
        'lbAssemblies
        '
        Me.lbAssemblies.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbAssemblies.CausesValidation = False
        Me.lbAssemblies.HorizontalExtent = 1000
        Me.lbAssemblies.HorizontalScrollbar = True
        Me.lbAssemblies.Location = New System.Drawing.Point(0, 0)
        Me.lbAssemblies.Name = "lbAssemblies"
        Me.lbAssemblies.Size = New System.Drawing.Size(677, 277)
        Me.lbAssemblies.TabIndex = 5
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(563, 6)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRemove.Size = New System.Drawing.Size(80, 24)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(477, 6)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAdd.Size = New System.Drawing.Size(80, 24)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Add..."
        '
        'tpDisplay
        '
        Me.tpDisplay.Controls.Add(Me.chkNamespaces)
        Me.tpDisplay.Controls.Add(Me.chkScope)
        Me.tpDisplay.Controls.Add(Me.gbFontsColors)
        Me.tpDisplay.Location = New System.Drawing.Point(4, 22)
        Me.tpDisplay.Name = "tpDisplay"
        Me.tpDisplay.Size = New System.Drawing.Size(677, 344)
        Me.tpDisplay.TabIndex = 2
        Me.tpDisplay.Text = "Display"
        Me.tpDisplay.UseVisualStyleBackColor = True
        '
        'gbFontsColors
        '
        Me.gbFontsColors.Controls.Add(Me.Label5)
        Me.gbFontsColors.Controls.Add(Me.lblSampleDisplay)
        Me.gbFontsColors.Controls.Add(Me.Label4)
        Me.gbFontsColors.Controls.Add(Me.cmbBackgroundColor)
        Me.gbFontsColors.Controls.Add(Me.Label3)
        Me.gbFontsColors.Controls.Add(Me.cmbFontColors)
        Me.gbFontsColors.Controls.Add(Me.Label2)
        Me.gbFontsColors.Controls.Add(Me.cmbFontSize)
        Me.gbFontsColors.Controls.Add(Me.Label1)
        Me.gbFontsColors.Controls.Add(Me.cmbFonts)
        Me.gbFontsColors.Location = New System.Drawing.Point(236, 20)
        Me.gbFontsColors.Name = "gbFontsColors"
        Me.gbFontsColors.Size = New System.Drawing.Size(433, 293)
        Me.gbFontsColors.TabIndex = 3
        Me.gbFontsColors.TabStop = False
        Me.gbFontsColors.Text = "Fonts and Colors"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Sample:"
        '
        'lblSampleDisplay
        '
        Me.lblSampleDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSampleDisplay.Location = New System.Drawing.Point(27, 239)
        Me.lblSampleDisplay.Name = "lblSampleDisplay"
        Me.lblSampleDisplay.Size = New System.Drawing.Size(297, 38)
        Me.lblSampleDisplay.TabIndex = 9
        Me.lblSampleDisplay.Text = "AaBbCcXxYyZz"
        Me.lblSampleDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Background Color:"
        '
        'cmbBackgroundColor
        '
        Me.cmbBackgroundColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbBackgroundColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackgroundColor.FormattingEnabled = True
        Me.cmbBackgroundColor.Location = New System.Drawing.Point(27, 176)
        Me.cmbBackgroundColor.Name = "cmbBackgroundColor"
        Me.cmbBackgroundColor.Size = New System.Drawing.Size(205, 21)
        Me.cmbBackgroundColor.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Font Color:"
        '
        'cmbFontColors
        '
        Me.cmbFontColors.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbFontColors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontColors.FormattingEnabled = True
        Me.cmbFontColors.Location = New System.Drawing.Point(27, 117)
        Me.cmbFontColors.Name = "cmbFontColors"
        Me.cmbFontColors.Size = New System.Drawing.Size(205, 21)
        Me.cmbFontColors.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(278, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Size:"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontSize.FormattingEnabled = True
        Me.cmbFontSize.Location = New System.Drawing.Point(278, 51)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(121, 21)
        Me.cmbFontSize.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Fonts:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmbFonts
        '
        Me.cmbFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFonts.FormattingEnabled = True
        Me.cmbFonts.Location = New System.Drawing.Point(27, 52)
        Me.cmbFonts.Name = "cmbFonts"
        Me.cmbFonts.Size = New System.Drawing.Size(246, 21)
        Me.cmbFonts.TabIndex = 0
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.chkToClipboard)
        Me.tpOther.Controls.Add(Me.chkBookmarkLastTest)
        Me.tpOther.Controls.Add(Me.chkBackgroundProcess)
        Me.tpOther.Location = New System.Drawing.Point(4, 22)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(677, 344)
        Me.tpOther.TabIndex = 1
        Me.tpOther.Text = "Other"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'chkToClipboard
        '
        Me.chkToClipboard.AutoSize = True
        Me.chkToClipboard.Checked = True
        Me.chkToClipboard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkToClipboard.Location = New System.Drawing.Point(38, 99)
        Me.chkToClipboard.Name = "chkToClipboard"
        Me.chkToClipboard.Size = New System.Drawing.Size(155, 17)
        Me.chkToClipboard.TabIndex = 3
        Me.chkToClipboard.Text = "Save all output to clipboard" & vbCrLf
        Me.chkToClipboard.UseVisualStyleBackColor = True
        '
        'chkBookmarkLastTest
        '
        Me.chkBookmarkLastTest.AutoSize = True
        Me.chkBookmarkLastTest.Checked = True
        Me.chkBookmarkLastTest.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBookmarkLastTest.Location = New System.Drawing.Point(38, 65)
        Me.chkBookmarkLastTest.Name = "chkBookmarkLastTest"
        Me.chkBookmarkLastTest.Size = New System.Drawing.Size(113, 17)
        Me.chkBookmarkLastTest.TabIndex = 1
        Me.chkBookmarkLastTest.Text = "Bookmark last test"
        Me.chkBookmarkLastTest.UseVisualStyleBackColor = True
        '
        'chkBackgroundProcess
        '
        Me.chkBackgroundProcess.AutoSize = True
        Me.chkBackgroundProcess.Checked = True
        Me.chkBackgroundProcess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBackgroundProcess.Location = New System.Drawing.Point(38, 33)
        Me.chkBackgroundProcess.Name = "chkBackgroundProcess"
        Me.chkBackgroundProcess.Size = New System.Drawing.Size(158, 17)
        Me.chkBackgroundProcess.TabIndex = 0
        Me.chkBackgroundProcess.Text = "Run test on separate thread"
        Me.chkBackgroundProcess.UseVisualStyleBackColor = True
        '
        'status
        '
        Me.status.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statuslabel, Me.statusImage})
        Me.status.Location = New System.Drawing.Point(0, 63)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(685, 22)
        Me.status.TabIndex = 7
        '
        'statuslabel
        '
        Me.statuslabel.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.statuslabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.statuslabel.Name = "statuslabel"
        Me.statuslabel.Size = New System.Drawing.Size(670, 17)
        Me.statuslabel.Spring = True
        Me.statuslabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.statuslabel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'statusImage
        '
        Me.statusImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.statusImage.Image = CType(resources.GetObject("statusImage.Image"), System.Drawing.Image)
        Me.statusImage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.statusImage.Name = "statusImage"
        Me.statusImage.Size = New System.Drawing.Size(45, 17)
        Me.statusImage.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(498, 23)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(418, 23)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "Ok"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(578, 23)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 4
        Me.btnApply.Text = "Apply"
        '
        'chkScope
        '
        Me.chkScope.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkScope.Location = New System.Drawing.Point(20, 32)
        Me.chkScope.Name = "chkScope"
        Me.chkScope.Size = New System.Drawing.Size(179, 16)
        Me.chkScope.TabIndex = 9
        Me.chkScope.Text = "Display Non-Public Members"
        '
        'chkNamespaces
        '
        Me.chkNamespaces.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNamespaces.Location = New System.Drawing.Point(20, 54)
        Me.chkNamespaces.Name = "chkNamespaces"
        Me.chkNamespaces.Size = New System.Drawing.Size(179, 16)
        Me.chkNamespaces.TabIndex = 10
        Me.chkNamespaces.Text = "Group By Namespace"
        '
        'TesterOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(685, 456)
        Me.Controls.Add(Me.splc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TesterOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Testing Options"
        Me.splc.Panel1.ResumeLayout(False)
        Me.splc.Panel2.ResumeLayout(False)
        Me.splc.Panel2.PerformLayout()
        Me.splc.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.splcTab1.Panel1.ResumeLayout(False)
        Me.splcTab1.Panel2.ResumeLayout(False)
        Me.splcTab1.ResumeLayout(False)
        Me.tpDisplay.ResumeLayout(False)
        Me.gbFontsColors.ResumeLayout(False)
        Me.gbFontsColors.PerformLayout()
        Me.tpOther.ResumeLayout(False)
        Me.tpOther.PerformLayout()
        Me.status.ResumeLayout(False)
        Me.status.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents splc As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents chkBackgroundProcess As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents status As System.Windows.Forms.StatusStrip
    Friend WithEvents statuslabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusImage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents splcTab1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lbAssemblies As System.Windows.Forms.ListBox
    Friend WithEvents chkBookmarkLastTest As System.Windows.Forms.CheckBox
    Friend WithEvents chkToClipboard As System.Windows.Forms.CheckBox
    Friend WithEvents tpDisplay As System.Windows.Forms.TabPage
    Friend WithEvents gbFontsColors As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSampleDisplay As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbBackgroundColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbFontColors As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbFonts As System.Windows.Forms.ComboBox
    Friend WithEvents chkScope As System.Windows.Forms.CheckBox
    Friend WithEvents chkNamespaces As System.Windows.Forms.CheckBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
End Class
