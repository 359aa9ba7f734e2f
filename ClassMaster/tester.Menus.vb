Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports ClassMaster.Services
Imports IxbeRix.TypeImages
Imports IxbeRix.TypeServices
Imports IxbeRix.Utilities

Partial Public Class tester
    Inherits System.Windows.Forms.Form

    Private Delegate Sub NavigateGotoRequest(ByVal target As Object)

    Private Sub tsmiHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHelpSearch.Click
        DisplayHelp(HelpSearchType.Keyword)
    End Sub

    ''' <summary>
    ''' Runs only when the registration dialog returns OK and Activate succeeds. Start.statusInfo is
    ''' then reread from the license file named "ClassMaster" plus the SKU plus ".lic". The unlock
    ''' item and its separator are hidden, which tester_Load also does at startup when that status
    ''' reads "ACTIVATED".
    ''' </summary>
    Private Sub tsmiUnlockTrialVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiUnlockTrialVersion.Click
        Dim regKeyForm As ElviNia.ClientActivation.RegKeyForm = New ElviNia.ClientActivation.RegKeyForm
        Dim actSts As DialogResult = regKeyForm.ShowDialog(Me)
        If actSts = DialogResult.OK Then
            Dim actHelper As ElviNia.ClientActivation.ActivationHelper = New ElviNia.ClientActivation.ActivationHelper(Start.sku)
            If actHelper.Activate(Start.sku, regKeyForm.RegistrationKey) Then
                Start.statusInfo = actHelper.GetActivationInfo("ClassMaster" & Start.sku & ".lic")
                tsmiUnlockTrialVersion.Visible = False
                ToolStripSeparator5.Visible = False
            End If
        End If
    End Sub

    Private Sub tsmiAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAbout.Click
        Dim splash As ClassSplash = New ClassSplash
        splash.ShowAbout()
    End Sub

    ''' <summary>
    ''' The same UpdateCheck dialog is shown twice. The first run, in CheckForUpdates mode, yields a
    ''' version string in ActionResult; an empty or missing result means up to date. The second run,
    ''' in DownloadMSI mode, yields the installer bytes.
    ''' </summary>
    Private Sub tsmiChkForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiChkForUpdates.Click
        Dim upd As UpdateCheck = New UpdateCheck
        Dim upgData() As Byte
        Dim upgMsi As FileStream
        Dim tmpUpgMsi As String
        upgData = Nothing
        upgMsi = Nothing
        upd.ActionType = UpdateCheck.UpdateAction.CheckForUpdates
        upd.ShowDialog()
        If upd.ErrorInfo.Length > 0 Then
            MessageBox.Show("Error checking for ClassMaster updates: " & upd.ErrorInfo, "ClassMaster Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Not IsNothing(upd.ActionResult) AndAlso CStr(upd.ActionResult).Length > 0 Then
            Dim updDlgResp As DialogResult
            updDlgResp = MessageBox.Show("ClassMaster version " & upd.ActionResult.ToString & " is available. Do wish to download and install?", "ClassMaster Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If updDlgResp = DialogResult.Yes Then
                upd.ActionType = UpdateCheck.UpdateAction.DownloadMSI
                upd.ShowDialog()
                If upd.ErrorInfo.Length > 0 Then
                    MessageBox.Show("Error downloading ClassMaster update: " & upd.ErrorInfo, "ClassMaster Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' A download error is reported, but the installer is still written whenever
                ' ActionResult holds data.
                If Not IsNothing(upd.ActionResult) Then
                    upgData = CType(upd.ActionResult, Byte())
                    tmpUpgMsi = Path.GetTempPath & "\\ClassMaster20.msi"
                    ' The Finally block closes the stream on every path, including the Exit Sub
                    ' taken when creating or writing the file fails.
                    Try
                        upgMsi = New FileStream(tmpUpgMsi, FileMode.Create)
                        upgMsi.Write(upgData, 0, upgData.Length)
                        upgMsi.Flush()
                    Catch ex As Exception
                        MessageBox.Show("Unable to create update msi.", "ClassMaster Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Finally
                        If Not IsNothing(upgMsi) Then
                            upgMsi.Close()
                        End If
                    End Try
                    MessageBox.Show("ClassMaster will now close and start the new update", "Updating ClassMaster", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Process.Start opens the installer through the shell's file association.
                    ' Closing the form then runs tester_Closing, which saves settings before exit.
                    Process.Start(tmpUpgMsi)
                    Me.Close()
                End If
            End If
        Else
            MessageBox.Show("ClassMaster is up to date.", "ClassMaster Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ctxTreeView_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxTreeView.Opening
        Dim tv As TreeView = CType(Me.ctxTreeView.SourceControl, TreeView)
        ' A right-click on the tree's empty area leaves no node for the menu to act on.
        e.Cancel = tv IsNot Nothing AndAlso tv.SelectedNode Is Nothing
        If tv IsNot Nothing AndAlso Not e.Cancel Then
            Dim imgKey As String = tv.SelectedNode.ImageKey
            ' FavoriteEnabled is false for assembly, namespace, root, field, interface-group and
            ' error nodes, so only types, methods and properties can be favorites.
            Dim FavoriteEnabled As Boolean = Not (TypeImageList.IsAssembly(imgKey) Or TypeImageList.IsNameSpace(imgKey) Or TypeImageList.IsAssemblies(imgKey) Or TypeImageList.IsField(imgKey) Or TypeImageList.IsImplementedInterface(imgKey) Or TypeImageList.IsError(imgKey))
            Dim IsCollapseEnabled As Boolean = Not (TypeImageList.IsAssembly(imgKey) Or TypeImageList.IsAssemblies(imgKey) Or TypeImageList.IsNameSpace(imgKey) Or TypeImageList.IsError(imgKey))
            ' And binds tighter than Or, so collapse is hidden for an assembly node that is not
            ' expanded, and for root and error nodes. Every other node shows it.
            Dim IsAssemblyCollapseEnabled As Boolean = Not (TypeImageList.IsAssembly(imgKey) And Not tv.SelectedNode.IsExpanded Or TypeImageList.IsAssemblies(imgKey) Or TypeImageList.IsError(imgKey))
            ' Collapse Type shows only for a node below namespace level that is expanded or has no
            ' children, such as a member leaf.
            Dim IsTypeCollapseEnabled As Boolean = Not TypeImageList.IsAssembly(imgKey) And Not TypeImageList.IsAssemblies(imgKey) And Not TypeImageList.IsNameSpace(imgKey) And Not TypeImageList.IsError(imgKey) And (tv.SelectedNode.IsExpanded Or tv.SelectedNode.Nodes.Count = 0)
            Dim IsExecuteEnabled As Boolean = TypeImageList.IsMethod(imgKey) Or TypeImageList.IsProperty(imgKey) Or TypeImageList.IsType(imgKey)
            Dim AddAssemblyEnabled As Boolean = True
            Dim RemoveEnabled As Boolean = Not TypeImageList.IsAssemblies(imgKey)
            ctxTreeView.Items("ctxToggleFavorite").Visible = FavoriteEnabled
            ctxTreeView.Items("ctxCollapse").Visible = IsAssemblyCollapseEnabled
            ctxTreeView.Items("ctxCollapseType").Visible = IsTypeCollapseEnabled
            ctxTreeView.Items("ctxExecute").Visible = IsExecuteEnabled
            ' IIf evaluates both strings, but only the label changes: types read "Create" and
            ' members read "Execute".
            ctxTreeView.Items("ctxExecute").Text = CType(IIf(TypeImageList.IsType(imgKey), "Create", "Execute"), String)
            ctxTreeView.Items("ctxAddAssembly").Visible = AddAssemblyEnabled
            ctxTreeView.Items("ctxRemoveAssembly").Visible = RemoveEnabled
            ctxTreeView.Items("ctxMSDNSearch").Visible = IsCollapseEnabled
            ctxTreeView.Items("ctxGoogleSearch").Visible = IsCollapseEnabled
            ' The separator is shown only when at least one item above it is visible.
            ctxTreeView.Items("ctxAssemblySep").Visible = FavoriteEnabled Or IsAssemblyCollapseEnabled Or IsExecuteEnabled Or IsCollapseEnabled Or IsTypeCollapseEnabled
            ' The check mark reflects whether the normalized path of the selected node is already
            ' a key in _favorites.
            DirectCast(ctxTreeView.Items("ctxToggleFavorite"), ToolStripMenuItem).Checked = _favorites.ContainsKey(GetNormalizeFavoritePath(tvAsmView.SelectedNode))
        End If
    End Sub

    Private Sub ctxToggleFavorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxToggleFavorite.Click
        Dim fav As String = GetNormalizeFavoritePath(tvAsmView.SelectedNode)
        ' Favorites are stored with the normalized path as both key and value. Checking first
        ' keeps Add from meeting a duplicate key.
        If _favorites.ContainsKey(fav) Then
            _favorites.Remove(fav)
        Else
            _favorites.Add(fav, fav)
        End If
    End Sub

    Private Sub ctxExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxExecute.Click
        RunScript()
    End Sub

    Private Sub ctxCollapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCollapse.Click
        ' GetAssemblyNode gives the assembly node above the selection. It is selected before
        ' collapsing so the selection does not stay on a hidden child.
        Dim n As TreeNode = _nodeSearcher.GetAssemblyNode(tvAsmView.SelectedNode)
        tvAsmView.SelectedNode = n
        Me.Refresh()
        If Not (n Is Nothing) Then
            n.Collapse()
            ClearAll()
        End If
    End Sub

    Private Sub ctxCollapseType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCollapseType.Click
        ' A member node is moved up to its parent, so its type collapses rather than the leaf.
        If Not TypeImageList.IsType(tvAsmView.SelectedNode.ImageKey) Then
            tvAsmView.SelectedNode = tvAsmView.SelectedNode.Parent
        End If
        Me.Refresh()
        tvAsmView.SelectedNode.Collapse()
    End Sub

    Private Sub ctxRemoveAssembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxRemoveAssembly.Click
        Me.Refresh()
        Dim n As TreeNode = _nodeSearcher.GetAssemblyNode(tvAsmView.SelectedNode)
        If Not IsNothing(n) Then
            ' An assembly root's FullPath is its name, which is its key in tstAsms.
            Dim testAsm As String = CType(tstAsms.Item(n.FullPath), TestAssy).CodeLocation
            Dim runtime As ClassMaster.Runtime.ClassMasterRuntime = New ClassMaster.Runtime.ClassMasterRuntime
            Dim cfgSvc As ClassMaster.Services.IConfigurationService = _
                CType(runtime.GetService(GetType(ClassMaster.Services.IConfigurationService)), ClassMaster.Services.IConfigurationService)
            If Not IsNothing(cfgSvc) Then
                cfgSvc.RemoveAssembly(testAsm)
            End If
            ' Raising OptionsChanged reaches RefreshOptions, registered in tester_Load, so the
            ' tree can reload without the removed assembly.
            ClassMaster.Runtime.Notification.SendOptionsChanged(New EventArgs)
        End If
    End Sub

    Private Sub ctxAddAssembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxAddAssembly.Click
        Dim frmOptions As TesterOptions = New TesterOptions
        frmOptions.ShowDialog(Me)
        frmOptions.Dispose()
        ' After the options dialog closes, the previous selection is searched for again. If there
        ' was none, or it is no longer found, ClearAll runs.
        If IsNothing(tvAsmView.SelectedNode) OrElse Not _nodeSearcher.FindNodeForFavorite(GetNormalizeFavoritePath(tvAsmView.SelectedNode), _appSettings.GroupByNamespace) Then
            ClearAll()
        End If
    End Sub

    Private Sub ctxMSDNSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMSDNSearch.Click
        DisplayMSDNHelp()
    End Sub

    Private Sub ctxGoogleSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxGoogleSearch.Click
        DisplayGoogleResults()
    End Sub

    Private Function LookupType(ByVal asmName As String, ByVal typeName As String) As System.Type
        Dim t As System.Type = Nothing
        If _appSettings.GroupByNamespace Then
            ' With namespace grouping, types sit under their namespace. The prefix of
            ' CurrentTypeName is cut at the position of typeName's last dot. For
            ' "Acme.Tools.Widget" that is "Acme.Tools". A typeName with no dot makes Substring
            ' throw.
            Dim ns As String = CurrentTypeName.Substring(0, typeName.LastIndexOf("."))
            t = CType(tstAsms.Item(asmName), TestAssy).Namespaces(ns).Types(typeName).GetTestType
        Else
            t = CType(tstAsms.Item(asmName), TestAssy).Types(typeName).GetTestType
        End If
        Return t
    End Function

    Private Function LookupTestType(ByVal asmName As String, ByVal typeName As String) As TestType
        Dim t As TestType = Nothing
        If _appSettings.GroupByNamespace Then
            Dim ns As String = CurrentTypeName.Substring(0, typeName.LastIndexOf("."))
            t = CType(tstAsms.Item(asmName), TestAssy).Namespaces(ns).Types(typeName)
        Else
            t = CType(tstAsms.Item(asmName), TestAssy).Types(typeName)
        End If
        Return t
    End Function

    Private Function GetNormalizeFavoritePath(ByVal node As TreeNode) As String
        ' The path plus the image key tells apart nodes with the same text but different kinds,
        ' such as a method and a property.
        Dim fav As String = node.FullPath & "\" & node.ImageKey
        Dim typeNamespace As String = String.Empty
        Dim asm As TestAssy = Nothing
        If _appSettings.GroupByNamespace Then
            Dim asmName As String = NodeSearcher.GetNodeAssemblyName(node)
            If tstAsms.ContainsKey(asmName) Then
                asm = CType(tstAsms.Item(asmName), TestAssy)
            End If
            If Not IsNothing(asm) Then
                ' Assembly and namespace nodes name no type, so they have no namespace to take out.
                Dim typ As TestType = Nothing
                asm.Types.TryGetValue(NodeSearcher.GetNodeTypeName(node), typ)
                If Not IsNothing(typ) Then
                    typeNamespace = typ.GetTestType.Namespace
                End If
                Dim sb As StringBuilder = New StringBuilder(fav)
                ' Only the first "namespace\" segment is removed. For example, with namespace
                ' "Acme", "Lib\Acme\Widget\Run()\" plus the key becomes "Lib\Widget\Run()\" plus
                ' the key. The result is therefore the same whether or not namespaces are grouped.
                If Not String.IsNullOrEmpty(typeNamespace) AndAlso fav.IndexOf(typeNamespace & "\") > -1 Then
                    sb = sb.Replace(typeNamespace & "\", Nothing, fav.IndexOf(typeNamespace & "\"), typeNamespace.Length + 1)
                End If
                fav = sb.ToString
            End If
        End If
        Return fav
    End Function

    Private Function GetNamespaceForFavorite(ByVal favorite As String) As String
        Dim ns As String = String.Empty
        If _appSettings.GroupByNamespace Then
            ' This relies on the normalized form with the namespace removed: "Lib\Widget\Run()"
            ' gives assembly "Lib" and type "Widget", which is looked up in the assembly's flat
            ' Types table.
            Dim splitFav() As String = favorite.Split(New Char() {"\"c})
            ' An empty string is returned when grouping is off or the favorite has only one
            ' segment.
            If splitFav.Length > 1 Then
                Dim asmName, typeName As String
                asmName = splitFav(0)
                typeName = splitFav(1)
                Dim assy As TestAssy = CType(tstAsms.Item(asmName), TestAssy)
                Dim testType As TestType = assy.Types.Item(typeName)
                ns = testType.GetTestType.Namespace
            End If
        End If
        Return ns
    End Function

End Class
