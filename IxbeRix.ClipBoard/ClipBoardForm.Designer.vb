Imports IxbeRix.Controls

Partial Class ClipBoardForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents splitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents pgObjView As ObjectDisplay
    Friend WithEvents dgObjects As System.Windows.Forms.DataGridView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnTest = New System.Windows.Forms.Button
        Me.splitContainer = New System.Windows.Forms.SplitContainer
        Me.dgObjects = New System.Windows.Forms.DataGridView
        Me.pgObjView = New IxbeRix.Controls.ObjectDisplay
        Me.splitContainer.Panel1.SuspendLayout()
        Me.splitContainer.Panel2.SuspendLayout()
        Me.splitContainer.SuspendLayout()
        CType(Me.dgObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(644, 190)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(644, 158)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnTest.Location = New System.Drawing.Point(644, 126)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 1
        Me.btnTest.Text = "Test"
        '
        'splitContainer
        '
        Me.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainer.Location = New System.Drawing.Point(0, 0)
        Me.splitContainer.Name = "splitContainer"
        Me.splitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitContainer.Panel1
        '
        Me.splitContainer.Panel1.Controls.Add(Me.dgObjects)
        Me.splitContainer.Panel1MinSize = 50
        '
        'splitContainer.Panel2
        '
        Me.splitContainer.Panel2.Controls.Add(Me.pgObjView)
        Me.splitContainer.Panel2.Controls.Add(Me.btnOk)
        Me.splitContainer.Panel2.Controls.Add(Me.btnTest)
        Me.splitContainer.Panel2.Controls.Add(Me.btnCancel)
        Me.splitContainer.Size = New System.Drawing.Size(731, 479)
        Me.splitContainer.SplitterDistance = 246
        Me.splitContainer.SplitterWidth = 6
        Me.splitContainer.TabIndex = 6
        '
        'dgObjects
        '
        Me.dgObjects.AllowUserToAddRows = False
        Me.dgObjects.AllowUserToDeleteRows = False
        Me.dgObjects.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgObjects.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgObjects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgObjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgObjects.Location = New System.Drawing.Point(0, 0)
        Me.dgObjects.MultiSelect = False
        Me.dgObjects.Name = "dgObjects"
        Me.dgObjects.ReadOnly = True
        Me.dgObjects.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgObjects.ShowCellErrors = False
        Me.dgObjects.ShowCellToolTips = False
        Me.dgObjects.ShowEditingIcon = False
        Me.dgObjects.ShowRowErrors = False
        Me.dgObjects.Size = New System.Drawing.Size(731, 246)
        Me.dgObjects.TabIndex = 6
        '
        'pgObjView
        '
        Me.pgObjView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pgObjView.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pgObjView.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pgObjView.DisplayClipboard = False
        Me.pgObjView.DisplayCloseAllEditors = False
        Me.pgObjView.DisplayDataGridViewVisualizer = True
        Me.pgObjView.DisplayDelete = True
        Me.pgObjView.DisplayEditCombo = False
        Me.pgObjView.DisplayGoto = True
        Me.pgObjView.DisplayHtmlVisualizer = True
        Me.pgObjView.DisplayInternals = False
        Me.pgObjView.DisplayListVisualizer = False
        Me.pgObjView.DisplayPropertyGridVisualizer = True
        Me.pgObjView.DisplaySave = False
        Me.pgObjView.DisplayTextVisualizer = False
        Me.pgObjView.DisplayXmlVisualizer = True
        Me.pgObjView.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pgObjView.Location = New System.Drawing.Point(3, 4)
        Me.pgObjView.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pgObjView.Name = "pgObjView"
        Me.pgObjView.Size = New System.Drawing.Size(635, 209)
        Me.pgObjView.TabIndex = 2
        '
        'ClipBoardForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(731, 479)
        Me.Controls.Add(Me.splitContainer)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ClipBoardForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Object Clipboard"
        Me.splitContainer.Panel1.ResumeLayout(False)
        Me.splitContainer.Panel2.ResumeLayout(False)
        Me.splitContainer.ResumeLayout(False)
        CType(Me.dgObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
