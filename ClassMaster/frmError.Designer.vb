Partial Class frmError
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
            MyBase.New()
            InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtDetails As System.Windows.Forms.TextBox
	Public WithEvents cmdDetails As System.Windows.Forms.Button
	Public WithEvents picIcon As System.Windows.Forms.PictureBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblError As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmError))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblError = New System.Windows.Forms.Label
        Me.imlErrorIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.txtErr = New System.Windows.Forms.TextBox
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtDetails
        '
        Me.txtDetails.AcceptsReturn = True
        Me.txtDetails.BackColor = System.Drawing.SystemColors.Menu
        Me.txtDetails.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtDetails, "txtDetails")
        Me.txtDetails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        '
        'cmdDetails
        '
        Me.cmdDetails.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetails.CausesValidation = False
        Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdDetails, "cmdDetails")
        Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.UseVisualStyleBackColor = False
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.SystemColors.Control
        Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.picIcon, "picIcon")
        Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picIcon.Name = "picIcon"
        Me.picIcon.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Name = "Label1"
        '
        'lblError
        '
        Me.lblError.BackColor = System.Drawing.SystemColors.Control
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.lblError, "lblError")
        Me.lblError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblError.Name = "lblError"
        '
        'imlErrorIcons
        '
        Me.imlErrorIcons.ImageStream = CType(resources.GetObject("imlErrorIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlErrorIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlErrorIcons.Images.SetKeyName(0, "")
        Me.imlErrorIcons.Images.SetKeyName(1, "")
        Me.imlErrorIcons.Images.SetKeyName(2, "")
        Me.imlErrorIcons.Images.SetKeyName(3, "")
        '
        'txtErr
        '
        Me.txtErr.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtErr, "txtErr")
        Me.txtErr.Name = "txtErr"
        Me.txtErr.ReadOnly = True
        '
        'frmError
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.txtErr)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblError)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmError"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
        Friend WithEvents txtErr As System.Windows.Forms.TextBox
        Friend WithEvents imlErrorIcons As System.Windows.Forms.ImageList
#End Region
End Class
