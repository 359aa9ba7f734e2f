<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XPathQuery
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XPathQuery))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.butXmlView = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.butCancel = New System.Windows.Forms.Button
        Me.butOk = New System.Windows.Forms.Button
        Me.butGo = New System.Windows.Forms.Button
        Me.txtQuery = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.butBrowse = New System.Windows.Forms.Button
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.od = New IxbeRix.Controls.ObjectDisplay
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.butXmlView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butCancel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butOk)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butGo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtQuery)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butBrowse)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSource)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.od)
        Me.SplitContainer1.Size = New System.Drawing.Size(661, 543)
        Me.SplitContainer1.SplitterDistance = 202
        Me.SplitContainer1.TabIndex = 9
        '
        'butXmlView
        '
        Me.butXmlView.Enabled = False
        Me.butXmlView.ImageIndex = 0
        Me.butXmlView.ImageList = Me.ImageList1
        Me.butXmlView.Location = New System.Drawing.Point(427, 35)
        Me.butXmlView.Name = "butXmlView"
        Me.butXmlView.Size = New System.Drawing.Size(25, 23)
        Me.butXmlView.TabIndex = 17
        Me.butXmlView.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "preview2.bmp")
        Me.ImageList1.Images.SetKeyName(1, "preiview.bmp")
        '
        'butCancel
        '
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(508, 162)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 16
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butOk
        '
        Me.butOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOk.Enabled = False
        Me.butOk.Location = New System.Drawing.Point(427, 162)
        Me.butOk.Name = "butOk"
        Me.butOk.Size = New System.Drawing.Size(75, 23)
        Me.butOk.TabIndex = 15
        Me.butOk.Text = "Ok"
        Me.butOk.UseVisualStyleBackColor = True
        '
        'butGo
        '
        Me.butGo.Enabled = False
        Me.butGo.Image = My.Resources.Resources.execute
        Me.butGo.Location = New System.Drawing.Point(582, 93)
        Me.butGo.Name = "butGo"
        Me.butGo.Size = New System.Drawing.Size(25, 23)
        Me.butGo.TabIndex = 14
        Me.butGo.UseVisualStyleBackColor = True
        '
        'txtQuery
        '
        Me.txtQuery.Location = New System.Drawing.Point(112, 92)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(471, 20)
        Me.txtQuery.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Xpath Query"
        '
        'butBrowse
        '
        Me.butBrowse.Location = New System.Drawing.Point(458, 35)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butBrowse.TabIndex = 11
        Me.butBrowse.Text = "Browse..."
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(112, 35)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.Size = New System.Drawing.Size(319, 20)
        Me.txtSource.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Xml Source"
        '
        'od
        '
        Me.od.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.od.AutoSize = True
        Me.od.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.od.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.od.DisplayClipboard = False
        Me.od.DisplayCloseAllEditors = False
        Me.od.DisplayDataGridViewVisualizer = False
        Me.od.DisplayDelete = True
        Me.od.DisplayEditCombo = False
        Me.od.DisplayGoto = False
        Me.od.DisplayHtmlVisualizer = False
        Me.od.DisplayInternals = True
        Me.od.DisplayPropertyGridVisualizer = False
        Me.od.DisplaySave = False
        Me.od.DisplayTextVisualizer = False
        Me.od.DisplayXmlVisualizer = True
        Me.od.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.od.Location = New System.Drawing.Point(3, -2)
        Me.od.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.od.Name = "od"
        Me.od.Size = New System.Drawing.Size(655, 339)
        Me.od.TabIndex = 1
        '
        'XPathQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 543)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "XPathQuery"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "XPath Query"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents od As IxbeRix.Controls.ObjectDisplay
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butOk As System.Windows.Forms.Button
    Friend WithEvents butGo As System.Windows.Forms.Button
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butXmlView As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
