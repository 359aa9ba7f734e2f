<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Favorites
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Favorites))
        Me.lsvFavs = New System.Windows.Forms.ListView()
        Me.colMethod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNameSpace = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TypeImageList1 = New IxbeRix.TypeImages.TypeImageList()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnGoto = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lsvFavs
        '
        Me.lsvFavs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lsvFavs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMethod, Me.colType, Me.colNameSpace})
        Me.lsvFavs.FullRowSelect = True
        Me.lsvFavs.HideSelection = False
        Me.lsvFavs.Location = New System.Drawing.Point(12, 12)
        Me.lsvFavs.MultiSelect = False
        Me.lsvFavs.Name = "lsvFavs"
        Me.lsvFavs.ShowGroups = False
        Me.lsvFavs.Size = New System.Drawing.Size(457, 141)
        Me.lsvFavs.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvFavs.TabIndex = 1
        Me.lsvFavs.UseCompatibleStateImageBehavior = False
        Me.lsvFavs.View = System.Windows.Forms.View.List
        '
        'colMethod
        '
        Me.colMethod.Text = "Method"
        Me.colMethod.Width = 400
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 200
        '
        'colNameSpace
        '
        Me.colNameSpace.Text = "Namespace"
        Me.colNameSpace.Width = 200
        '
        'TypeImageList1
        '
        Me.TypeImageList1.BackColor = System.Drawing.Color.Transparent
        Me.TypeImageList1.Location = New System.Drawing.Point(0, 0)
        Me.TypeImageList1.Name = "TypeImageList"
        Me.TypeImageList1.Size = New System.Drawing.Size(48, 33)
        Me.TypeImageList1.TabIndex = 0
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(394, 175)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnGoto
        '
        Me.btnGoto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoto.Enabled = False
        Me.btnGoto.Location = New System.Drawing.Point(313, 175)
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.Size = New System.Drawing.Size(75, 23)
        Me.btnGoto.TabIndex = 3
        Me.btnGoto.Text = "Go To"
        Me.btnGoto.UseVisualStyleBackColor = True
        '
        'Favorites
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 210)
        Me.Controls.Add(Me.btnGoto)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lsvFavs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Favorites"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Favorites"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lsvFavs As System.Windows.Forms.ListView
    Friend WithEvents colNameSpace As System.Windows.Forms.ColumnHeader
    Friend WithEvents TypeImageList1 As IxbeRix.TypeImages.TypeImageList
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMethod As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnGoto As System.Windows.Forms.Button
End Class
