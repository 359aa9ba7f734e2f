' Builds and drives the form's assembly browser: a tree view of test assemblies whose namespaces,
' types and members are filled in lazily, plus the status strip and constructor picker that feed
' the chosen method or constructor into the shared script descriptor _tsd and profiler _tp. On
' load the color and font settings are applied and the tree is built from the type-info service.
' Only then are the saved window, last-run and favorite settings restored, since restoring the
' last run searches the built tree. Expandable nodes get a "dummynode" child and a Tag holding the
' DisplayInternals value at build time, and BeforeExpand rebuilds a node when either marks it
' stale. Closing writes favorites, window placement and the last executed path back to
' _appSettings.
Imports System.ComponentModel
Imports ClassMaster.Runtime
Imports ClassMaster.Services
Imports IxbeRix.TypeImages
Imports IxbeRix.TypeServices
Imports IxbeRix.Controls


Partial Public Class tester
    Inherits Form

#Region " Private Methods "

    ''' <summary>
    ''' Reloads settings first so colors and font come from stored values. The font is only replaced
    ''' when an installed family's name matches FontName exactly; otherwise the tree keeps its
    ''' current font.
    ''' </summary>
    Private Sub LoadUserColorPreferences()
        _appSettings.Reload()
        tvAsmView.BackColor = Color.FromName(_appSettings.BackgroundColor)
        tvAsmView.ForeColor = Color.FromName(_appSettings.FontColor)

        ' Load the treeview font
        Dim ic As New Drawing.Text.InstalledFontCollection
        Dim family As FontFamily
        Try
            For Each family In ic.Families
                If family.Name = _appSettings.FontName Then
                    Dim f As New Font(family, CSng(_appSettings.FontSize), FontStyle.Regular)
                    tvAsmView.Font = f
                    Exit For
                End If
            Next
        Finally
            ' The installed font collection is disposed even if building the font throws.
            If Not ic Is Nothing Then
                ic.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Restores what tester_Closing saved. The last-executed path is only looked up when
    ''' SaveLastExecute is set and the path is non-empty, and this must run after LoadAssemblies
    ''' because FindNodeForFavorite searches existing nodes.
    ''' </summary>
    Private Sub LoadUserSettings()
        If _appSettings.LastExecute IsNot Nothing Then
            If _appSettings.LastExecute.Length > 0 And _appSettings.SaveLastExecute Then
                _lastExecute = _appSettings.LastExecute
                _nodeSearcher.FindNodeForFavorite(_lastExecute, _appSettings.GroupByNamespace)
            End If
        End If

        If Not (_appSettings.MainWindow Is Nothing) Then
            ' Any parse or assignment failure is swallowed, so a bad value can leave the form
            ' partly restored, e.g. the location applied but the size left at its default when the
            ' width fails to parse.
            Try
                Dim mw As Screen = _appSettings.MainWindow
                Location = New Point(Integer.Parse(mw.Xpos), Integer.Parse(mw.Ypos))
                tvAsmView.Width = CInt(mw.AssemblyViewWidth)
                If mw.Maximized Then
                    WindowState = FormWindowState.Maximized
                    ' Pumps messages so the maximize is processed before loading continues.
                    Application.DoEvents()
                Else
                    Width = Integer.Parse(mw.width)
                    Height = Integer.Parse(mw.Height)
                End If
            Catch ex As Exception
            End Try
        End If

        ' Each saved favorite goes into _favorites with the string as both key and value;
        ' tester_Closing reads the keys back.
        If Not (_appSettings.Favorites Is Nothing) Then
            If _appSettings.Favorites.Length > 0 Then
                Dim favorites As String() = _appSettings.Favorites
                For Each fav As String In favorites
                    _favorites.Add(fav, fav)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the top level of the tree from the type-info service. Assembly nodes are siblings
    ''' of the "Assemblies" header node, inserted after it in service order. tstAsms is kept for
    ''' BeforeExpand and for the pruning loop below.
    ''' </summary>
    Public Sub LoadAssemblies()
        Dim nsub As Integer = 0

        Dim rt As New Runtime.ClassMasterRuntime
        Dim tis As ITypeInfoService = CType(rt.GetService(GetType(ITypeInfoService)), ITypeInfoService)

        tstAsms = tis.GetTestAssemblies
        tvAsmView.CollapseAll()
        ' BeginUpdate and EndUpdate suppress repainting while many nodes change.
        tvAsmView.BeginUpdate()
        tvAsmView.Nodes.Clear()
        ' Under Mono the removed node stays selected; .NET has none once the nodes are cleared.
        tvAsmView.SelectedNode = Nothing

        If Not tvAsmView.Nodes.ContainsKey("Assemblies") Then
            With tvAsmView.Nodes.Add("Assemblies", "Assemblies")
                .ImageKey = ImageKeys.Assemblies
                .SelectedImageKey = ImageKeys.Assemblies
            End With
        End If

        ' nsub is the insert position. It is bumped before each insert, so the first assembly
        ' lands at index 1, right after the header at 0. For a name already present it jumps to
        ' that node's index so the next new node follows it. Example: header at 0, A inserted at
        ' 1, B at 2.
        For Each infoAssembly As IInfoAssembly In tstAsms
            Dim setNode As TreeNode
            Dim errorAssembly As ErrorAssy
            Dim testAssembly As TestAssy

            If Not tvAsmView.Nodes.ContainsKey(infoAssembly.Name) Then
                nsub += 1
                ' Entries that are not TestAssy are treated as ErrorAssy; the CType throws if an
                ' entry is neither.
                testAssembly = TryCast(infoAssembly, TestAssy)
                If Not IsNothing(testAssembly) Then
                    setNode = tvAsmView.Nodes.Insert(nsub, infoAssembly.Name, infoAssembly.Name)
                    ' Tag records the DisplayInternals value used, and the dummy child gives the
                    ' node an expand glyph so BeforeExpand can fill it on demand.
                    setNode.Tag = ClassMasterRuntime.DisplayInternals
                    setNode.ImageKey = ImageKeys.Assembly
                    setNode.SelectedImageKey = ImageKeys.Assembly
                    setNode.Nodes.Add("dummynode")
                Else
                    errorAssembly = CType(infoAssembly, ErrorAssy)
                    setNode = tvAsmView.Nodes.Insert(nsub, infoAssembly.Name, infoAssembly.Name)
                    setNode.ImageKey = ImageKeys.Error
                    setNode.SelectedImageKey = ImageKeys.Error
                    ' The load error text becomes a plain child with no dummy, so expanding an
                    ' error node shows only its message.
                    Dim errorNode As TreeNode = setNode.Nodes.Add(errorAssembly.LoadError)
                    errorNode.ImageKey = ImageKeys.Error
                    errorNode.SelectedImageKey = ImageKeys.Error
                End If
            Else
                nsub = tvAsmView.Nodes.IndexOfKey(infoAssembly.Name)
            End If
        Next

        tvAsmView.EndUpdate()
        ' Lets the tree repaint after EndUpdate before the pruning pass.
        Application.DoEvents()

        ' Walks backwards so removing a node does not shift the indices still to visit. A
        ' top-level node's FullPath is its text, which is also its key, so any node whose name is
        ' not a key of tstAsms is removed, except the header.
        For nn As Integer = tvAsmView.Nodes.Count - 1 To 0 Step -1
            If Not tstAsms.ContainsKey(tvAsmView.Nodes(nn).FullPath) AndAlso tvAsmView.Nodes(nn).FullPath <> "Assemblies" Then
                tvAsmView.Nodes.RemoveByKey(tvAsmView.Nodes(nn).FullPath)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keys the namespace node by the parent's full path, a "\" and the name, matching the tree's
    ''' default path separator, so equal namespace names under different assemblies get distinct
    ''' keys. The image is set only when the namespace supplies a non-empty key.
    ''' </summary>
    Private Sub LoadNameSpace(ByVal tstNameSpace As TestNamespace, ByVal ParentNode As TreeNode)
        Dim ImageKey As String = String.Empty

        With ParentNode.Nodes.Add(ParentNode.FullPath & "\" & tstNameSpace.Name, tstNameSpace.Name)
            .Tag = ClassMasterRuntime.DisplayInternals
            ImageKey = tstNameSpace.ImageKey
            If ImageKey.Length > 0 Then
                .ImageKey = ImageKey
                .SelectedImageKey = ImageKey
            End If
            .Nodes.Add("dummynode")
        End With
    End Sub

    ''' <summary>
    ''' Also used for interface nodes under "Implemented Interfaces", which therefore expand lazily
    ''' through BeforeExpand like any type node.
    ''' </summary>
    Private Sub LoadType(ByVal tstType As TestType, ByVal ParentNode As TreeNode)
        Dim ImageKey As String = String.Empty
        With ParentNode.Nodes.Add(ParentNode.FullPath & "\" & tstType.Name, tstType.Name)
            .Tag = ClassMasterRuntime.DisplayInternals
            ImageKey = tstType.ImageKey
            If ImageKey.Length > 0 Then
                .ImageKey = ImageKey
                .SelectedImageKey = ImageKey
            End If
            .Nodes.Add("dummynode")
        End With
    End Sub

    ''' <summary>
    ''' Fills an expanded type node with leaf nodes for fields, then methods, in collection order.
    ''' They have no key and no dummy child, so they never expand. Fields keep the default image
    ''' when their ImageKey is empty; methods always take theirs.
    ''' </summary>
    Private Sub LoadTypeMembers(ByVal tstType As TestType, ByVal typeNode As TreeNode)
        Dim tstField As TestField
        For Each tstField In tstType.Fields
            With typeNode.Nodes.Add(tstField.Signature)
                If tstField.ImageKey.Length > 0 Then
                    .ImageKey = tstField.ImageKey
                    .SelectedImageKey = tstField.ImageKey
                End If
            End With
        Next

        Dim tstMethod As TestMethod
        For Each tstMethod In tstType.Methods
            With typeNode.Nodes.Add(tstMethod.Signature)
                .ImageKey = tstMethod.ImageKey
                .SelectedImageKey = tstMethod.ImageKey
            End With
        Next

        Dim inode As TreeNode
        ' The interface group node is only created when the type implements at least one
        ' interface.
        If tstType.Interfaces.Count > 0 Then
            inode = typeNode.Nodes.Add("Implemented Interfaces")
            inode.ImageKey = ImageKeys.ImplementedInterfaces
            inode.SelectedImageKey = ImageKeys.ImplementedInterfaces
            For Each ty As TestType In tstType.Interfaces.Values
                LoadType(ty, inode)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the image list is attached before nodes get image keys, and LoadUserSettings
    ''' runs after LoadAssemblies. The unlock item and its separator show unless statusInfo equals
    ''' "ACTIVATED" ignoring case, and the splash form, if set, closes last.
    ''' </summary>
    Private Sub tester_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Mono sizes the top tool strip panel to a single row, which hides the toolbar below the
        ' menu; the panel is given the height of both.
        tsMain.TopToolStripPanel.AutoSize = False
        tsMain.TopToolStripPanel.Height = MenuStrip1.Height + tsMainStrip.Height
        tsmiUnlockTrialVersion.Visible = Start.statusInfo.ToUpper <> "ACTIVATED"
        ToolStripSeparator5.Visible = Start.statusInfo.ToUpper <> "ACTIVATED"
        Application.DoEvents()
        tvAsmView.ImageList = TreeViewTypeImageList.TypeImages
        ' Subscribes RefreshOptions so later option changes reach this form.
        AddHandler Runtime.Notification.OptionsChanged, AddressOf Me.RefreshOptions
        LoadUserColorPreferences()
        LoadAssemblies()
        Application.DoEvents()
        ' displayResults gets the same DisplayInternals value that the node Tags are compared
        ' with.
        displayResults.DisplayInternals = ClassMasterRuntime.DisplayInternals
        Application.DoEvents()
        LoadUserSettings()
        If Not _splash Is Nothing Then
            _splash.Close()
        End If
    End Sub

    ''' <summary>
    ''' Persists state for LoadUserSettings. Favorites are stored as an array of the _favorites keys
    ''' in key-list order, or Nothing when there are none. Window numbers are saved as strings,
    ''' matching the Integer.Parse calls on load.
    ''' </summary>
    Private Sub tester_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        If Not _appSettings Is Nothing Then
            If _favorites.Count > 0 Then
                Dim asFav As String() = CType(Array.CreateInstance(GetType(String), _favorites.Count), String())
                _favorites.GetKeyList.CopyTo(asFav, 0)
                _appSettings.Favorites = asFav
            Else
                _appSettings.Favorites = Nothing
            End If

            Dim win As New Screen
            ' A minimized window sits off screen, so the bounds it will be restored to are saved.
            Dim place As Rectangle = If(WindowState = FormWindowState.Minimized, RestoreBounds, Bounds)
            With win
                .Name = "mainwindow"
                .Height = place.Height.ToString
                .width = place.Width.ToString
                .Xpos = place.X.ToString
                .Ypos = place.Y.ToString
                ' On load, Maximized takes precedence over the saved width and height.
                .Maximized = (WindowState = FormWindowState.Maximized)
                .AssemblyViewWidth = tvAsmView.Width.ToString
            End With

            _appSettings.MainWindow = win
            _appSettings.LastExecute = _lastExecute
            _appSettings.Save()
        End If
    End Sub

    ''' <summary>
    ''' A right click also selects the clicked node, since the tree view selects only on left click
    ''' by default, so code reading SelectedNode sees the node under the mouse. _treeClickType is
    ''' set to 1 for right and 0 otherwise.
    ''' </summary>
    Private Sub tvAsmView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvAsmView.NodeMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _treeClickType = 1
            tvAsmView.SelectedNode = e.Node
        Else
            _treeClickType = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills a node on demand. Work happens only when the first child is the placeholder or the Tag
    ''' no longer matches DisplayInternals, so toggling that option rebuilds a node on its next
    ''' expand. The node kind is read from its image key, and nodes whose assembly is not in tstAsms
    ''' are left as they are.
    ''' </summary>
    Private Sub tvAsmView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvAsmView.BeforeExpand
        Dim testNameSpace As TestNamespace
        Dim testAssembly As TestAssy = Nothing
        Dim testtype As TestType
        Dim nodeAssembly As TestAssy = Nothing
        Try
            Cursor = Cursors.WaitCursor
            tvAsmView.Cursor = Cursors.WaitCursor
            Cursor.Current = Cursors.WaitCursor
            Dim asyName As String = NodeSearcher.GetNodeAssemblyName(e.Node)
            If tstAsms.ContainsKey(asyName) Then
                nodeAssembly = CType(tstAsms(asyName), TestAssy)
            Else
                Exit Sub
            End If

            If TypeImageList.IsAssembly(e.Node.ImageKey) Then
                If e.Node.FirstNode.Text = "dummynode" Or e.Node.Tag <> ClassMasterRuntime.DisplayInternals Then
                    e.Node.Nodes.Clear()
                    ' With GroupByNamespace the assembly shows namespaces, otherwise its types
                    ' directly; the same setting decides below which container a type is looked up
                    ' in.
                    If _appSettings.GroupByNamespace Then
                        For Each testNameSpace In nodeAssembly.Namespaces.Values
                            LoadNameSpace(testNameSpace, e.Node)
                        Next
                    Else
                        For Each testtype In nodeAssembly.Types.Values
                            LoadType(testtype, e.Node)
                        Next
                    End If
                    e.Node.Tag = ClassMasterRuntime.DisplayInternals
                End If
            End If

            If TypeImageList.IsNameSpace(e.Node.ImageKey) Then
                If e.Node.FirstNode.Text = "dummynode" Or e.Node.Tag <> ClassMasterRuntime.DisplayInternals Then
                    e.Node.Nodes.Clear()
                    ' Namespace nodes are looked up by their display text in the assembly's
                    ' Namespaces.
                    testNameSpace = nodeAssembly.Namespaces(e.Node.Text)
                    For Each testtype In testNameSpace.Types.Values
                        LoadType(testtype, e.Node)
                    Next
                    e.Node.Tag = ClassMasterRuntime.DisplayInternals
                End If
            End If

            If TypeImageList.IsType(e.Node.ImageKey) Or TypeImageList.IsAbstract(e.Node.ImageKey) Then
                If e.Node.FirstNode.Text = "dummynode" Or e.Node.Tag <> ClassMasterRuntime.DisplayInternals Then
                    e.Node.Nodes.Clear()
                    Dim ct As ITypeContainer
                    If _appSettings.GroupByNamespace Then
                        ct = nodeAssembly.Namespaces(NodeSearcher.GetNodeNamespaceName(e.Node))
                    Else
                        ct = nodeAssembly
                    End If
                    ' An interface node may name a type that this container lacks. Then every
                    ' TestAssy in tstAsms is searched in order, and the first whose Types has that
                    ' name supplies the members. If none matches, the node is left empty.
                    If ct.Types.ContainsKey(e.Node.Text) Then
                        LoadTypeMembers(ct.Types(e.Node.Text), e.Node)
                        e.Node.Tag = ClassMasterRuntime.DisplayInternals
                    Else
                        For Each asy As IInfoAssembly In tstAsms
                            testAssembly = TryCast(asy, TestAssy)
                            If Not IsNothing(testAssembly) Then
                                If testAssembly.Types.ContainsKey(e.Node.Text) Then
                                    LoadTypeMembers(testAssembly.Types(e.Node.Text), e.Node)
                                    e.Node.Tag = ClassMasterRuntime.DisplayInternals
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Finally
            ' The cursors are reset in Finally so an exception or the early Exit Sub cannot leave
            ' the wait cursor showing.
            tvAsmView.Cursor = Cursors.Default
            Cursor = Cursors.Default
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Syncs the toolbar, script descriptor and test panel with the new selection. Web-search
    ''' commands are disabled for assembly and header nodes. _tsd.Method is cleared first, so only
    ''' method and property selections set it again through DisplayMethodParms.
    ''' </summary>
    Private Sub tvAsmView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAsmView.AfterSelect
        _treeClickType = 0
        If e.Node.IsSelected Then
            tsbMSDN.Enabled = Not (TypeImageList.IsAssembly(e.Node.ImageKey) Or TypeImageList.IsAssemblies(e.Node.ImageKey))
            tsbGoogle.Enabled = tsbMSDN.Enabled
            tsmiSearchMSDN.Enabled = tsbMSDN.Enabled
            tsmiSearchGoogle.Enabled = tsbMSDN.Enabled
            If Not IsNothing(dgMethod.DataSource) Then
                dgMethod.DataSource.Clear()
            End If
            _tsd.Method = Nothing
            ' Methods and properties pass their node text as the member name, while type, abstract
            ' and field nodes pass an empty name.
            If TypeImageList.IsMethod(e.Node.ImageKey) Or TypeImageList.IsProperty(e.Node.ImageKey) Then
                TestRefresh(e.Node, e.Node.Text, False)
                DisplayMethodParms()
            Else
                If TypeImageList.IsType(e.Node.ImageKey) Or (Not e.Node.Parent Is Nothing AndAlso _
                    (TypeImageList.IsImplementedInterface(e.Node.Parent.ImageKey) And TypeImageList.IsMethod(e.Node.Parent.ImageKey))) Then
                    TestRefresh(e.Node, String.Empty, False)
                ElseIf TypeImageList.IsType(e.Node.ImageKey) And (Not e.Node.Parent Is Nothing AndAlso _
                TypeImageList.IsImplementedInterface(e.Node.Parent.ImageKey)) Then
                    TestRefresh(e.Node.Parent.Parent, e.Node.Text, False)
                ElseIf TypeImageList.IsAbstract(e.Node.ImageKey) Or TypeImageList.IsField(e.Node.ImageKey) Then
                    TestRefresh(e.Node, String.Empty, False)
                Else
                    ' Nodes matching none of the kinds above reset the status strip, test objects,
                    ' results, profiler and constructor list, and disable Execute.
                    statusStrip.Items.Item("ssObject").Text = String.Empty
                    statusStrip.Items.Item("ssTime").Visible = False
                    CleanUpLastTestObjects()
                    displayResults_DeleteClick(Nothing, Nothing)
                    _tp = New TestProfiler
                    cmbConstructors.Items.Clear()
                    If Not IsNothing(dgConstructor.DataSource) Then
                        dgConstructor.DataSource.Clear()
                    End If
                    tsbExecute.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only for a left click landing on a cell or a row header; any other button or area falls
    ''' through and returns False, the Boolean default.
    ''' </summary>
    Private Function IsRowClicked(ByVal sender As DataGrid, ByVal e As MouseEventArgs) As Boolean

        Dim hti As DataGrid.HitTestInfo

        With sender
            hti = .HitTest(e.X, e.Y)
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Select Case hti.Type
                    Case DataGrid.HitTestType.Cell
                        Return True
                    Case DataGrid.HitTestType.RowHeader
                        Return True
                End Select
            End If
        End With
    End Function

    ''' <summary>
    ''' True only when exactly one row of the bound DataView is selected. sender is used late-bound,
    ''' so it must expose DataSource, DataMember and IsSelected. With no data source it returns
    ''' False. Example: rows 0 and 2 selected give a count of 2 and False.
    ''' </summary>
    Private Function IsRowSelected(ByVal sender As Object) As Boolean
        If sender.datasource Is Nothing Then
            Exit Function
        End If

        Dim cm As CurrencyManager = CType(BindingContext(sender.DataSource, sender.DataMember), CurrencyManager)
        ' The currency manager's list must be a DataView, or the cast throws.
        Dim dv As DataView = CType(cm.List, DataView)

        Dim selectedRows As Integer = 0
        For row As Integer = 0 To dv.Count - 1
            If sender.IsSelected(row) = True Then
                selectedRows = selectedRows + 1
            End If
        Next

        Return (selectedRows = 1)
    End Function

    ''' <summary>
    ''' ssBusy and ssTime take turns on the strip. This hides busy and shows the time, and
    ''' StartDisplayBusy does the reverse, clearing the old time text.
    ''' </summary>
    Private Sub DisplayTime(ByVal time As String)
        statusStrip.Items("ssBusy").Visible = False
        statusStrip.Items("ssTime").Visible = True
        statusStrip.Items("ssTime").Text = "Total time: " & time
    End Sub

    Private Sub StartDisplayBusy(ByVal msg As String)
        statusStrip.Items("ssTime").Visible = False
        statusStrip.Items("ssTime").Text = String.Empty
        statusStrip.Items("ssBusy").Visible = True
        statusStrip.Items("ssBusy").Text = msg
    End Sub

    ''' <summary>
    ''' DoEvents then Refresh paint the cleared busy label at once, even if the caller keeps the UI
    ''' thread busy afterwards.
    ''' </summary>
    Private Sub StopDisplayBusy()
        statusStrip.Items("ssBusy").Visible = False
        statusStrip.Items("ssBusy").Text = String.Empty
        Application.DoEvents()
        statusStrip.Refresh()
    End Sub

    ''' <summary>
    ''' Records the selected node's normalized path as _lastExecute, which tester_Closing saves. It
    ''' then pushes the entered values into the script before the profiler reads it, reloading an
    ''' existing profiler rather than replacing it. Unless SingleThread is set, the run goes to
    ''' _backgroundExecutor, whose RunWorkerAsync throws InvalidOperationException while a previous
    ''' run is still busy.
    ''' </summary>
    Private Sub RunScript()
        _lastExecute = GetNormalizeFavoritePath(tvAsmView.SelectedNode)
        _tsd.SaveInputValues()
        If Not _tp Is Nothing Then
            _tp.LoadScript(_tsd.Script)
        Else
            _tp = New TestProfiler(_tsd.Script)
        End If
        If Not ClassMasterRuntime.SingleThread Then
            StartDisplayBusy("Executing...")
            Application.DoEvents()
            Cursor.Current = Cursors.WaitCursor
            _backgroundExecutor.RunWorkerAsync()
            Application.DoEvents()
        Else
            ExecuteTest()
        End If
    End Sub

    ''' <summary>
    ''' Points _tsd at the selected method. The second-to-last FullPath segment decides where it is
    ''' looked up. For "Asm\Ns\Widget\Run()" with NodeSearcher reporting type Widget, the parent
    ''' equals the type and RootType supplies the method. For "...\Widget\Implemented
    ''' Interfaces\IRunner\Run()" the parent IRunner differs and is taken from RootType.Interfaces.
    ''' The path needs at least two segments.
    ''' </summary>
    Private Sub DisplayMethodParms()
        Dim nodePath As String = tvAsmView.SelectedNode.FullPath

        Dim pathSegments As String() = nodePath.Split(CChar("\"))
        Dim parentName As String = pathSegments(pathSegments.Length - 2)
        Dim nodeName As String = tvAsmView.SelectedNode.Text
        Dim nodeAssembly As String = NodeSearcher.GetNodeAssemblyName(tvAsmView.SelectedNode)
        Dim nodeType As String = NodeSearcher.GetNodeTypeName(tvAsmView.SelectedNode)

        Dim RootType As TestType = LookupTestType(nodeAssembly, nodeType)
        _tsd.TestType = RootType.GetTestType

        Dim tm As TestMethod
        If Not nodeType = parentName Then
            Dim interfaceType As TestType = RootType.Interfaces(parentName)
            tm = interfaceType.GetTestMethod(nodeName)
        Else
            tm = RootType.GetTestMethod(nodeName)
        End If

        ' ScriptName is the type name, a dot and the member text, e.g. "Widget.Run()".
        _tsd.ScriptName = nodeType & "." & nodeName
        _tsd.Method = tm.Method
    End Sub

    ''' <summary>
    ''' The result view fills the panel minus the label height and a 2-pixel gap.
    ''' </summary>
    Private Sub pnlDisplay_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlDisplay.Resize
        displayResults.Width = pnlDisplay.Width
        displayResults.Height = pnlDisplay.Height - (Me.lblDisplay.Height + 2)
    End Sub

    ''' <summary>
    ''' Owner-drawn constructor list. Each item's icon comes from the constructor found by the item
    ''' text on the selected node's type. It is drawn in a square as tall as the item, and the text
    ''' starts one pixel past it. Selected items get white text on the highlight background. Index
    ''' -1, or no selected node, draws only the background and focus rectangle.
    ''' </summary>
    Private Sub cmbConstructors_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbConstructors.DrawItem
        Dim nodeAssembly As String
        Dim nodeType As String
        Dim RootType As TestType

        If (e.Index > -1 And Not tvAsmView.SelectedNode Is Nothing) Then
            nodeAssembly = NodeSearcher.GetNodeAssemblyName(tvAsmView.SelectedNode)
            nodeType = NodeSearcher.GetNodeTypeName(tvAsmView.SelectedNode)
            RootType = LookupTestType(nodeAssembly, nodeType)
            Dim tc As TestConstructor = RootType.GetTestConstructor(cmbConstructors.Items(e.Index).ToString)

            Dim rc As New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Height, e.Bounds.Height)
            e.DrawBackground()
            e.Graphics.DrawImage(TreeViewTypeImageList.TypeImages.Images(tc.ImageKey), rc)

            Dim selectedBrush As Brush
            If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                selectedBrush = Brushes.White
            Else
                selectedBrush = Brushes.Black
            End If
            e.Graphics.DrawString(cmbConstructors.Items(e.Index).ToString, e.Font, selectedBrush, e.Bounds.X + rc.Width + 1, e.Bounds.Y)
        Else
            e.DrawBackground()
            e.DrawFocusRectangle()
        End If
    End Sub

    ''' <summary>
    ''' Sets the constructor for the next run. ScriptName is type and constructor for a type node,
    ''' e.g. "Widget.New(Int32)", with the method text appended for a method node, giving
    ''' "Widget.New(Int32).Run()". Execute is enabled only for those two kinds, but the constructor
    ''' and type are set on _tsd for every node kind.
    ''' </summary>
    Private Sub cmbConstructors_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConstructors.SelectedIndexChanged
        CleanUpLastTestObjects()
        Dim nodeAssembly As String = NodeSearcher.GetNodeAssemblyName(tvAsmView.SelectedNode)
        Dim nodeType As String = NodeSearcher.GetNodeTypeName(tvAsmView.SelectedNode)
        Dim RootType As TestType

        If TypeImageList.IsType(tvAsmView.SelectedNode.ImageKey) Then
            _tsd.ScriptName = nodeType & "." & cmbConstructors.SelectedItem
            tsbExecute.Enabled = True
        ElseIf TypeImageList.IsMethod(tvAsmView.SelectedNode.ImageKey) Then
            _tsd.ScriptName = nodeType & "." & cmbConstructors.SelectedItem & "." & tvAsmView.SelectedNode.Text
            tsbExecute.Enabled = True
        Else
            tsbExecute.Enabled = False
        End If

        RootType = LookupTestType(nodeAssembly, nodeType)
        _tsd.Constructor = RootType.GetTestConstructor(CStr(cmbConstructors.SelectedItem)).Constructor
        _tsd.TestType = RootType.GetTestType

    End Sub

    ''' <summary>
    ''' Keeps the label as wide as its panel.
    ''' </summary>
    Private Sub Panel2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Panel2.Resize
        lblDisplay.Width = Panel2.Width
    End Sub

#End Region

End Class
