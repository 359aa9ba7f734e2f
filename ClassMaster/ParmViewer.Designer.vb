<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParmViewer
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
        Me.pnldisplay = New System.Windows.Forms.Panel
        Me.displayParms = New IxbeRix.Controls.ObjectDisplay
        Me.pnldisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnldisplay
        '
        Me.pnldisplay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnldisplay.Controls.Add(Me.displayParms)
        Me.pnldisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnldisplay.Location = New System.Drawing.Point(0, 0)
        Me.pnldisplay.Name = "pnldisplay"
        Me.pnldisplay.Size = New System.Drawing.Size(557, 452)
        Me.pnldisplay.TabIndex = 0
        '
        'displayParms
        '
        Me.displayParms.AutoSize = True
        Me.displayParms.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.displayParms.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.displayParms.DisplayClipboard = True
        Me.displayParms.DisplayCloseAllEditors = False
        Me.displayParms.DisplayDataGridViewVisualizer = True
        Me.displayParms.DisplayDelete = False
        Me.displayParms.DisplayEditCombo = False
        Me.displayParms.DisplayGoto = True
        Me.displayParms.DisplayHtmlVisualizer = True
        Me.displayParms.DisplayInternals = False
        Me.displayParms.DisplayListVisualizer = False
        Me.displayParms.DisplayPropertyGridVisualizer = True
        Me.displayParms.DisplaySave = True
        Me.displayParms.DisplayTextVisualizer = True
        Me.displayParms.DisplayXmlVisualizer = True
        Me.displayParms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.displayParms.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.displayParms.Location = New System.Drawing.Point(0, 0)
        Me.displayParms.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.displayParms.Name = "displayParms"
        Me.displayParms.Size = New System.Drawing.Size(557, 452)
        Me.displayParms.TabIndex = 0
        '
        'ParmViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 452)
        Me.Controls.Add(Me.pnldisplay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ParmViewer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ParmViewer"
        Me.pnldisplay.ResumeLayout(False)
        Me.pnldisplay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnldisplay As System.Windows.Forms.Panel
    Friend WithEvents displayParms As IxbeRix.Controls.ObjectDisplay
End Class
