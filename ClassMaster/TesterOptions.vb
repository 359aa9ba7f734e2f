' Runs the tester's options dialog, which edits the list of test assemblies, the runtime's scope
' and threading flags, and the display and behaviour settings. On load it reads the assembly table
' from the configuration service and the other values from the runtime and UserAppSettings, then
' fills the font, size and color lists before drawing the preview label. The grid edits stay in
' the bound DataTable, and SaveSettings writes that table and all other choices back; Apply and OK
' both call it. The cache viewer is enabled on load and reset on closing, so the two handlers must
' stay paired.
Imports IxbeRix.Utilities
Imports ClassMaster.Services
Imports System.Reflection
Imports ClassMaster.Runtime
Imports System.Security.Permissions

Public Class TesterOptions

    Private _tester As tester
    Private _tstConfig As New TesterConfig
    Private _appSettings As New UserAppSettings

    Private Sub TesterOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A new runtime instance is created here only to resolve the configuration service; if
        ' none is returned, the list box is left without a data source.
        Dim cmr As New Runtime.ClassMasterRuntime()
        Dim service As Services.IConfigurationService = _
            DirectCast(cmr.GetService(GetType(Services.IConfigurationService)), Services.IConfigurationService)

        If Not IsNothing(service) Then
            Dim dtAssemblies As DataTable = service.GetAssembliesAsTable
            lbAssemblies.DataSource = dtAssemblies
            lbAssemblies.ValueMember = "Assembly"

        End If

        ' The owning window must be a tester, or this cast throws.
        _tester = DirectCast(Me.Owner, tester)

        RegistryHelper.EnableCacheViewer()

        LoadFonts()
        LoadFontSizes()
        LoadColorNames()

        ' The scope box shows DisplayInternals as is, but SaveSettings passes its negation to
        ' SaveAssemblyScope; the background box is negated both on load and on save.
        chkScope.Checked = ClassMasterRuntime.DisplayInternals
        chkBackgroundProcess.Checked = Not ClassMasterRuntime.SingleThread
        chkBookmarkLastTest.Checked = _appSettings.SaveLastExecute
        chkToClipboard.Checked = _appSettings.SaveOutputToClipboard
        chkNamespaces.Checked = _appSettings.GroupByNamespace

        ' The preview is built from the stored settings rather than from the combo selections just
        ' made.
        LoadSampleOfColorSettings()

    End Sub

    Private Sub TesterOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        RegistryHelper.ResetCacheViewer()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub TesterOptions_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin

        ' Painting of the list box is suspended for the whole drag-resize and resumed in
        ' ResizeEnd, so the two handlers must stay paired.
        lbAssemblies.BeginUpdate()

    End Sub

    Private Sub TesterOptions_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd

        lbAssemblies.EndUpdate()

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim openDialog As New OpenFileDialog
        openDialog.Title = "Add a test assembly"
        openDialog.Filter = "assembly files (*.dll;*.exe)|*.dll;*.exe"
        openDialog.FilterIndex = 2
        openDialog.RestoreDirectory = False
        openDialog.CheckFileExists = True
        openDialog.Multiselect = True

        If openDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim files As String() = openDialog.FileNames
            Dim dt As DataTable = DirectCast(Me.lbAssemblies.DataSource, DataTable)
            Dim dv As New DataView(dt)

            ' The view is over the same table, so rows added earlier in this loop count too and a
            ' file picked twice is added once.
            For Each file As String In files
                ' Single quotes are doubled for the filter expression, so O'Neil.dll becomes
                ' 'O''Neil.dll'.
                dv.RowFilter = "Assembly = '" & file.Replace("'", "''") & "'"
                If dv.Count = 0 Then
                    Dim dr As DataRow = dt.NewRow
                    dr("Assembly") = file
                    dt.Rows.Add(dr)
                End If
            Next file

            ' The same table is assigned again, and the list box is then redrawn.
            lbAssemblies.DataSource = dt
            lbAssemblies.Refresh()

        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Cursor.Current lasts only until the next message is processed, so it covers the
        ' synchronous save.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        SaveSettings()
        ' Listeners are told once the settings have been saved and before the dialog closes: under
        ' Mono, Close repaints the owner at once, and its tree must already follow the new settings.
        Runtime.Notification.SendOptionsChanged(New System.EventArgs())
        Close()

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        ' With no selection, only the refresh runs.
        Dim drv As DataRowView = DirectCast(lbAssemblies.SelectedItem, DataRowView)
        If drv IsNot Nothing Then
            ' Delete only marks a loaded row as deleted, while a row added this session is removed
            ' outright; the table keeps these states when it is handed to SaveAssemblies.
            drv.Row.Delete()
        End If
        lbAssemblies.Refresh()

    End Sub

    ''' <summary>
    ''' Apply saves without raising SendOptionsChanged and leaves the dialog open.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        SaveSettings()

    End Sub

    Private Sub SaveSettings()

        Dim dt As DataTable = DirectCast(lbAssemblies.DataSource, DataTable)

        Dim cmr As New Runtime.ClassMasterRuntime()
        Dim service As Services.IConfigurationService = _
            DirectCast(cmr.GetService(GetType(Services.IConfigurationService)), Services.IConfigurationService)

        ' Without a service, only the UserAppSettings values below are saved.
        If Not IsNothing(service) Then
            service.SaveAssemblyScope(Not chkScope.Checked)
            service.SaveAssemblies(dt)
            service.SaveThreadModel(Not chkBackgroundProcess.Checked)

        End If

        ' Colors are stored by name, matching how LoadColorNames and LoadSampleOfColorSettings
        ' read them back.
        _appSettings.BackgroundColor = DirectCast(cmbBackgroundColor.SelectedItem, Color).Name
        _appSettings.FontColor = DirectCast(cmbFontColors.SelectedItem, Color).Name
        _appSettings.FontName = CStr(cmbFonts.SelectedItem)
        ' Size items are strings, so "10" converts to 10.
        _appSettings.FontSize = System.Convert.ToInt32(cmbFontSize.SelectedItem)
        _appSettings.SaveLastExecute = chkBookmarkLastTest.Checked
        _appSettings.SaveOutputToClipboard = chkToClipboard.Checked
        _appSettings.GroupByNamespace = chkNamespaces.Checked

        _appSettings.Save()

    End Sub

    Private Sub StartStatus(ByVal status As String)

        With Me.status
            ' Items are looked up by key, spelled as the item names: Mono matches keys with case.
            .Items("statuslabel").Text = status
            .Items("statusImage").Visible = True
        End With

        ' Refresh repaints at once, so the text shows before any work that follows on this thread;
        ' StopStatus does not force a repaint.
        Refresh()

    End Sub

    Private Sub StopStatus()

        With Me.status
            .Items("statuslabel").Text = String.Empty
            .Items("statusImage").Visible = False
        End With

    End Sub

#Region " Display Tab Section "

    Private Sub LoadFonts()

        Dim index As Integer

        Using fonts As New System.Drawing.Text.InstalledFontCollection
            For Each family As FontFamily In fonts.Families

                index = cmbFonts.Items.Add(family.Name)
                ' Names are matched without regard to case, so a stored "arial" selects "Arial";
                ' if nothing matches, no font is selected.
                If family.Name.ToLower = _appSettings.FontName.ToLower Then cmbFonts.SelectedIndex = index

            Next family
        End Using

    End Sub

    Private Sub LoadFontSizes()

        Dim index As Integer

        ' Sizes from 6 to 24 give 19 items; a stored size outside this range leaves nothing
        ' selected.
        For fontsize As Integer = 6 To 24

            index = cmbFontSize.Items.Add(fontsize.ToString)
            If fontsize = _appSettings.FontSize Then cmbFontSize.SelectedIndex = index

        Next fontsize

    End Sub

    Private Sub LoadColorNames()

        Dim backIndex As Integer
        Dim fontIndex As Integer

        ' Each Color is added to both lists in the same order, so an item sits at the same index
        ' in each list.
        Dim colorNames As String() = System.Enum.GetNames(GetType(KnownColor))
        For Each name As String In colorNames
            Dim namedColor As Color = Color.FromName(name)
            If namedColor.IsNamedColor Then
                backIndex = cmbBackgroundColor.Items.Add(namedColor)
                fontIndex = cmbFontColors.Items.Add(namedColor)

                ' Matching is case-insensitive, unlike the exact match LoadSampleOfColorSettings
                ' uses for the font name.
                If _appSettings.FontColor.ToLower = name.ToLower Then cmbFontColors.SelectedIndex = fontIndex
                If _appSettings.BackgroundColor.ToLower = name.ToLower Then cmbBackgroundColor.SelectedIndex = backIndex

            End If
        Next name

    End Sub

    Private Sub LoadSampleOfColorSettings()

        lblSampleDisplay.BackColor = Color.FromName(_appSettings.BackgroundColor)
        lblSampleDisplay.ForeColor = Color.FromName(_appSettings.FontColor)

        Using fonts As New System.Drawing.Text.InstalledFontCollection
            For Each family As FontFamily In fonts.Families
                ' This comparison is case-sensitive; if no family matches exactly, the label keeps
                ' its current font.
                If family.Name = _appSettings.FontName Then
                    Dim sampleFont As New Font(family, _appSettings.FontSize, FontStyle.Regular)
                    lblSampleDisplay.Font = sampleFont
                    Exit For
                End If
            Next family
        End Using

    End Sub

    Private Sub LoadSampleOfColorSettingsForChange()

        lblSampleDisplay.BackColor = DirectCast(cmbBackgroundColor.SelectedItem, Color)
        lblSampleDisplay.ForeColor = DirectCast(cmbFontColors.SelectedItem, Color)

        Using fonts As New System.Drawing.Text.InstalledFontCollection
            For Each family As FontFamily In fonts.Families
                ' SelectedItem is an Object, so this compare is late-bound on the font name
                ' string; the size string such as "12" becomes 12.0 through CSng.
                If family.Name = cmbFonts.SelectedItem Then
                    Dim sampleFont As New Font(family, CSng(cmbFontSize.SelectedItem), FontStyle.Regular)
                    lblSampleDisplay.Font = sampleFont
                    Exit For
                End If
            Next family
        End Using

    End Sub

    Private Sub cmbBackgroundColors_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbBackgroundColor.DrawItem, cmbFontColors.DrawItem
        Dim c As Color
        Dim textBrush As Brush
        Dim rect As Rectangle

        ' A negative index means there is no item to draw, for example an empty edit area, so only
        ' the background and focus are painted.
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
        Else

            With DirectCast(sender, ComboBox)
                c = DirectCast(.Items(e.Index), Color)

                ' The swatch is a square as wide as the item is high: for bounds top 32 and height
                ' 16 it is (2, 34, 16, 12), and after Inflate it is (1, 33, 18, 14).
                rect = New Rectangle(2, e.Bounds.Top + 2, e.Bounds.Height, e.Bounds.Height - 4)
                e.DrawBackground()
                e.DrawFocusRectangle()

                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    textBrush = System.Drawing.Brushes.White
                Else
                    textBrush = System.Drawing.Brushes.Black
                End If

                ' Pen and brush are created per color and disposed here; the stock Pens and
                ' Brushes used elsewhere are shared and are not disposed.
                Using p As New Pen(c), b As New SolidBrush(c)
                    e.Graphics.DrawRectangle(p, rect)
                    e.Graphics.FillRectangle(b, rect)
                End Using
                ' The rectangle within the inner rectangle is 1 larger.  Inflate() makes it so.
                rect.Inflate(1, 1)
                e.Graphics.DrawRectangle(System.Drawing.Pens.Black, rect)
                ' Text starts just past the swatch, and the integer division centres it
                ' vertically: height 16 with a 13-pixel font gives y = 1 + 32 = 33.
                e.Graphics.DrawString(c.Name, .Font, textBrush, e.Bounds.Height + 5, (e.Bounds.Height - .Font.Height) \ 2 + e.Bounds.Top)
            End With
        End If

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user's choice, not when Load sets SelectedIndex, so
    ''' the preview changes only after the user edits a list.
    ''' </summary>
    Private Sub fontColor_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontColors.SelectionChangeCommitted, cmbFonts.SelectionChangeCommitted, cmbFontSize.SelectionChangeCommitted, cmbBackgroundColor.SelectionChangeCommitted

        LoadSampleOfColorSettingsForChange()

    End Sub

#End Region

End Class
