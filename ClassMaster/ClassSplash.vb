''' <summary>
''' The splash shown while the main window loads; ShowAbout shows it again as the About box.
''' </summary>
Public Class ClassSplash
    Inherits Form

    Private lblTitle As Label
    Private _title As String

    Public Sub New()
        Dim program As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        _title = CType(Attribute.GetCustomAttribute(program, GetType(Reflection.AssemblyTitleAttribute)), Reflection.AssemblyTitleAttribute).Title
        lblTitle = New Label
        lblTitle.Name = "lblTitle"
        lblTitle.Dock = DockStyle.Fill
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
        lblTitle.Text = _title & vbCrLf & "Version " & program.GetName().Version.ToString()
        Controls.Add(lblTitle)
        BackColor = Color.White
        ClientSize = New Size(360, 160)
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' Shows the title and version in a dialog that a click or Escape closes.
    ''' </summary>
    Public Sub ShowAbout()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Text = "About " & _title
        KeyPreview = True
        AddHandler lblTitle.Click, Sub() Close()
        AddHandler KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then Close()
        ShowDialog()
    End Sub
End Class
