Partial Class TestInputDisplay

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblInputName As System.Windows.Forms.Label
    Friend WithEvents lblTypeName As System.Windows.Forms.Label
    Friend WithEvents lblContainer As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer
    Friend WithEvents imgLInputDisplay As System.Windows.Forms.ImageList

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestInputDisplay))
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblInputName = New System.Windows.Forms.Label
        Me.lblTypeName = New System.Windows.Forms.Label
        Me.lblContainer = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.imgLInputDisplay = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(232, 280)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        '
        'lblInputName
        '
        Me.lblInputName.Location = New System.Drawing.Point(24, 24)
        Me.lblInputName.Name = "lblInputName"
        Me.lblInputName.Size = New System.Drawing.Size(344, 23)
        Me.lblInputName.TabIndex = 2
        Me.lblInputName.Text = "Input name"
        '
        'lblTypeName
        '
        Me.lblTypeName.Location = New System.Drawing.Point(24, 64)
        Me.lblTypeName.Name = "lblTypeName"
        Me.lblTypeName.Size = New System.Drawing.Size(344, 23)
        Me.lblTypeName.TabIndex = 3
        Me.lblTypeName.Text = "Type name"
        '
        'lblContainer
        '
        Me.lblContainer.Location = New System.Drawing.Point(24, 96)
        Me.lblContainer.Name = "lblContainer"
        Me.lblContainer.Size = New System.Drawing.Size(368, 176)
        Me.lblContainer.TabIndex = 0
        Me.lblContainer.Text = "control container"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(312, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'imgLInputDisplay
        '
        Me.imgLInputDisplay.ImageStream = CType(resources.GetObject("imgLInputDisplay.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLInputDisplay.TransparentColor = System.Drawing.Color.Magenta
        Me.imgLInputDisplay.Images.SetKeyName(0, "objectclipboard2.bmp")
        Me.imgLInputDisplay.Images.SetKeyName(1, "preview2.bmp")
        '
        'TestInputDisplay
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(418, 311)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblContainer)
        Me.Controls.Add(Me.lblTypeName)
        Me.Controls.Add(Me.lblInputName)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TestInputDisplay"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TestInputDisplay"
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

End Class
