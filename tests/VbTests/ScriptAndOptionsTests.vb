Imports ClassMaster
Imports ClassMaster.Runtime
Imports ClassMaster.Services

''' <summary>Saved test scripts, favourites, the Options dialog and the tree's context menu, from the main window.</summary>
Public Class ScriptAndOptionsTests
    Implements IDisposable

    ''' <summary>
    ''' The window currently open; tests that reopen it overwrite this field, and Dispose releases
    ''' only the last one.
    ''' </summary>
    Private _window As tester
    ''' <summary>
    ''' A fresh temp-folder name for each test instance; File.Delete in Dispose does not throw when
    ''' the file was never written.
    ''' </summary>
    Private ReadOnly _script As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".cds")

    Public Sub New()
        ' Every test instance first saves the thread-model setting through the configuration
        ' service, before any window opens.
        TesterTests.Runtime(Of IConfigurationService)().SaveThreadModel(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _window IsNot Nothing Then _window.Dispose()
        IO.File.Delete(_script)
        ' Grouping is reset and saved so that a grouped test does not leave the next test's tree
        ' grouped.
        tester._appSettings.GroupByNamespace = False
        tester._appSettings.Save()
    End Sub

    Private Function Grouped(ByVal group As Boolean) As tester
        ' The setting is saved before the window is created, so the new window builds its tree
        ' with the chosen grouping.
        tester._appSettings.GroupByNamespace = group
        tester._appSettings.Save()
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath)
        Return _window
    End Function

    ''' <summary>Selects a member of Calculator whether or not the tree groups by namespace.</summary>
    Private Function SelectCalculatorMember(ByVal member As String) As TreeNode
        ' When ungrouped, types sit directly under the assembly node, so the shared helper in
        ' TesterTests does the walk.
        If Not tester._appSettings.GroupByNamespace Then Return TesterTests.SelectMember(_window, "Sample.Math.Calculator", member)
        Dim target As TreeNode = _window.tvAsmView.Nodes("TestTarget")
        target.Expand()
        ' When grouped, a namespace level sits between the assembly and the type; Single throws if
        ' a node is missing or repeated.
        Dim ns As TreeNode = target.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sample.Math")
        ns.Expand()
        Dim typeNode As TreeNode = ns.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sample.Math.Calculator")
        typeNode.Expand()
        ' A member of Nothing selects the type node itself.
        Dim node As TreeNode = If(member Is Nothing, typeNode, typeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = member))
        _window.tvAsmView.SelectedNode = node
        Return node
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ScriptSavedAndOpenedAgainRestoresItsTestAndInputs(ByVal group As Boolean)
        ' The Theory runs once ungrouped and once grouped, so the saved script must be found again
        ' in either tree shape.
        Grouped(group)
        Dim add As TreeNode = SelectCalculatorMember("Add(System.Int32,System.String) System.Int32")
        ' Choosing the one-argument constructor gives the constructor grid a row for its value.
        _window.cmbConstructors.SelectedItem = "New(Calculator(System.Int32)"
        ' Constructor value 5, then method values 3 and 4; the method's second parameter is a
        ' String.
        ExecuteTests.EditRow(_window.dgConstructor, 0, ExecuteTests.Typed("5"))
        ExecuteTests.EditRow(_window.dgMethod, 0, ExecuteTests.Typed("3"))
        ExecuteTests.EditRow(_window.dgMethod, 1, ExecuteTests.Typed("4"))
        Dialogs.Drive(Sub() _window.tsmiSaveScript.PerformClick(), Dialogs.ChooseFile(_script))
        Assert.True(IO.File.Exists(_script))
        ' Disposing the window drops all in-memory state, so the restore below can come only from
        ' the saved file.
        _window.Dispose()

        Grouped(group)
        Dialogs.Drive(Sub() _window.tsmiOpenScript.PerformClick(), Dialogs.ChooseFile(_script))
        Assert.Equal(add.FullPath, _window.tvAsmView.SelectedNode.FullPath)
        Assert.Equal(New Object() {5}, ExecuteTests.Inputs(_window.dgConstructor))
        ' The inputs come back typed to match Add(Int32, String): 3 as a number and "4" as text.
        Assert.Equal(New Object() {3, "4"}, ExecuteTests.Inputs(_window.dgMethod))
        Dialogs.Drive(Sub() _window.tsbExecute.PerformClick())
        ' The test runs again with no edits, so its result rests only on what the script restored.
        Assert.Equal("12", CStr(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub SavedScriptServesAsAParameter()
        Grouped(False)
        ' The script is saved with the type node selected, so it holds only the constructor choice
        ' and its value 5.
        SelectCalculatorMember(Nothing)
        _window.cmbConstructors.SelectedItem = "New(Calculator(System.Int32)"
        ExecuteTests.EditRow(_window.dgConstructor, 0, ExecuteTests.Typed("5"))
        Dialogs.Drive(Sub() _window.tsmiSaveScript.PerformClick(), Dialogs.ChooseFile(_script))

        SelectCalculatorMember("Merge(Sample.Math.Calculator) Sample.Math.Calculator")
        ' Picking the saved-test entry for Merge's Calculator parameter opens a file dialog, which
        ' is answered with the script just saved.
        ExecuteTests.EditRow(_window.dgMethod, 0, ExecuteTests.Picked("<Get from saved test...>"), Dialogs.ChooseFile(_script))
        Dialogs.Drive(Sub() _window.tsbExecute.PerformClick())
        ' The constructor chosen for the script stays chosen: its Calculator(5) merges the script's.
        Assert.Equal(10, CType(_window.displayResults.SelectedObject, Sample.Math.Calculator).Total)
    End Sub

    <Fact>
    Public Sub ScriptOfGenericMembersHoldsAValueForEachTypeArgumentToo()
        ' TestScript objects are built directly, with no window, to check how generic members are
        ' scripted.
        Dim echo As Reflection.MethodInfo = GetType(Sample.Math.Calculator).GetMethod("Echo")
        Dim script As New TestScript(GetType(Sample.Math.Calculator), echo, Nothing, "echo")
        ' The method's value list holds exactly one entry, still Nothing because no input was
        ' given.
        Assert.Equal(New Object() {Nothing}, script.GetNonGenericMethodParamValues().ToArray())
        ' The open generic type, with its parameter unbound; its first constructor takes a T.
        Dim box As Type = GetType(Sample.Math.Box(Of ))
        script = New TestScript(box, Nothing, box.GetConstructors()(0), "box")
        Assert.Equal(New Object() {Nothing}, script.GetNonGenericConstructorParamValues().ToArray())
        ' The signature keeps the type parameter's name, T, rather than a concrete type.
        Assert.Equal("New(T) System.Void", NodeSearcher.GetNodeSignature(box.GetConstructors()(0)))
    End Sub

    <Fact>
    Public Sub FavoriteOfATypeWithoutANamespaceIsListed()
        ' A stored favourite joins assembly, type, member and kind with backslashes; here the type
        ' has no namespace.
        tester._appSettings.Favorites = New String() {"TestTarget\Loose\Run() System.Void\method"}
        tester._appSettings.Save()
        Grouped(False)
        Dim columns As String() = Nothing
        Dialogs.Drive(Sub() _window.tsbFavorites.PerformClick(),
                      Sub(f)
                          columns = Dialogs.Find(Of ListView)(f, "lsvFavs").Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
                          f.Close()
                      End Sub)
        ' The columns are member, type and namespace, and the namespace column stays empty for a
        ' type outside any namespace.
        Assert.Equal(New String() {"Run() System.Void", "Loose", ""}, columns)
        ' Favourites are cleared and saved again here, because Dispose does not reset them.
        tester._appSettings.Favorites = Nothing
        tester._appSettings.Save()
    End Sub

    <Fact>
    Public Sub FavoriteIsNormalisedSavedAndFoundAgain()
        ' The list is cleared only in memory; the toggle below then records the single new
        ' favourite.
        tester._appSettings.Favorites = Nothing
        Grouped(True)
        Dim reset As TreeNode = SelectCalculatorMember("Reset() System.Void")
        ' The favourite is toggled while the tree is grouped, yet the stored path checked below
        ' has no namespace level.
        _window.ctxToggleFavorite.PerformClick()
        ' Close is used rather than Dispose, and the saved list is checked right after it.
        _window.Close()

        Assert.Equal(New String() {"TestTarget\Sample.Math.Calculator\Reset() System.Void\method"}, tester._appSettings.Favorites)
        Grouped(True)
        Dialogs.Drive(Sub() _window.tsbFavorites.PerformClick(),
                      Sub(f)
                          Dim list As ListView = Dialogs.Find(Of ListView)(f, "lsvFavs")
                          ' The namespace column shows Sample.Math although the stored entry has
                          ' no namespace part.
                          Assert.Equal("Sample.Math", list.Items(0).SubItems(2).Text)
                          list.Items(0).Selected = True
                          ' Go to selects the favourite in the grouped tree, so the node path must
                          ' match the one first toggled.
                          Dialogs.Find(Of Button)(f, "btnGoto").PerformClick()
                      End Sub)
        Assert.Equal(reset.FullPath, _window.tvAsmView.SelectedNode.FullPath)
    End Sub

    <Fact>
    Public Sub OptionsOkChangesTheAssemblyListAndTheTree()
        Grouped(False)
        ' The file of xunit.core serves as a second real assembly to add.
        Dim other As String = GetType(Xunit.FactAttribute).Assembly.Location
        Dialogs.Drive(Sub() _window.tsmiOptions.PerformClick(),
                      Sub(f)
                          Dim list As ListBox = Dialogs.Find(Of ListBox)(f, "lbAssemblies")
                          ' The first listed assembly is removed and xunit.core is added, so the
                          ' tree ends with only the latter beside the root.
                          list.SelectedIndex = 0
                          Dialogs.Find(Of Button)(f, "btnRemove").PerformClick()
                          ' Add opens a file dialog, which the last handler passed answers with
                          ' the xunit.core path.
                          Dialogs.Find(Of Button)(f, "btnAdd").PerformClick()
                          Dialogs.Find(Of CheckBox)(f, "chkNamespaces").Checked = True
                          Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                      End Sub,
                      Dialogs.ChooseFile(other))
        Assert.Equal(New String() {"Assemblies", "xunit.core"}, _window.tvAsmView.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.True(tester._appSettings.GroupByNamespace)
        ' The first column of the saved table's first row holds the added assembly's path.
        Assert.Equal(other, TesterTests.Runtime(Of IConfigurationService)().GetAssembliesAsTable().Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SwitchingTheGroupingWithATestChosenLeavesNothingSelected()
        Grouped(False)
        SelectCalculatorMember("Add(System.Int32,System.String) System.Int32")
        _window.cmbConstructors.SelectedItem = "New(Calculator(System.Int32)"
        Dialogs.Drive(Sub() _window.tsmiOptions.PerformClick(),
                      Sub(f)
                          ' Switching the grouping rebuilds the tree, which drops the selection
                          ' even though a member and a constructor were chosen.
                          Dialogs.Find(Of CheckBox)(f, "chkNamespaces").Checked = True
                          Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                      End Sub)
        _window.cmbConstructors.Refresh()
        Assert.Null(_window.tvAsmView.SelectedNode)
    End Sub

    <Fact>
    Public Sub ContextMenuAddsAnAssemblyWithNothingSelected()
        Grouped(False)
        ' The context menu's Add entry works with no node selected and opens a dialog with the
        ' same Add and OK buttons as Options.
        Dialogs.Drive(Sub() _window.ctxAddAssembly.PerformClick(),
                      Sub(f)
                          Dialogs.Find(Of Button)(f, "btnAdd").PerformClick()
                          Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                      End Sub,
                      Dialogs.ChooseFile(GetType(Xunit.FactAttribute).Assembly.Location))
        Assert.Contains("xunit.core", _window.tvAsmView.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub ContextMenuOpensOnlyOnANode()
        Grouped(False)
        _window.tvAsmView.SelectedNode = Nothing
        ' The message a right-click sends, here over the tree with no node selected.
        Dim at As Point = _window.tvAsmView.PointToScreen(New Point(5, 5))
        ' The coordinates are screen-based and packed with Y in the high 16 bits and X in the low
        ' 16; for example, (120, 80) gives 80 × 65536 + 120 = 5243000.
        Dim rightClick As Message = Message.Create(_window.tvAsmView.Handle, &H7B, _window.tvAsmView.Handle, New IntPtr(at.Y << 16 Or at.X))
        ' WndProc is not public, so it is reached by reflection to hand the message straight to
        ' the tree without a real mouse.
        GetType(TreeView).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(_window.tvAsmView, New Object() {rightClick})
        Assert.False(_window.ctxTreeView.Visible)
    End Sub

    <Fact>
    Public Sub ContextMenuRemovesAnAssembly()
        ' The window is opened on two assemblies so that one can be removed and one kept.
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath, GetType(Xunit.FactAttribute).Assembly.Location)
        _window.tvAsmView.SelectedNode = _window.tvAsmView.Nodes("xunit.core")
        _window.ctxRemoveAssembly.PerformClick()
        Assert.Equal(New String() {"Assemblies", "TestTarget"}, _window.tvAsmView.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        ' The configuration table shrinks to one row along with the tree.
        Assert.Equal(1, TesterTests.Runtime(Of IConfigurationService)().GetAssembliesAsTable().Rows.Count)
        ' Removing a path that is not in the list leaves the table unchanged and does not throw.
        Call New TesterConfig().RemoveAssembly("not listed")
        Assert.Equal(1, TesterTests.Runtime(Of IConfigurationService)().GetAssembliesAsTable().Rows.Count)
    End Sub
End Class
