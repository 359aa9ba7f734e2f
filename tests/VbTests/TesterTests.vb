Imports ClassMaster
Imports ClassMaster.Runtime
Imports ClassMaster.Services

''' <summary>
''' The main window as Start.Main opens it once the licence check has passed: statusInfo set, a
''' tester created with its splash and shown, settings under a fresh HOME.
''' </summary>
Public Class TesterTests
    Implements IDisposable

    ''' <summary>
    ''' The window a test opened; Dispose releases it and also resets grouping.
    ''' </summary>
    Private _window As tester

    Friend Shared Function Runtime(Of T)() As T
        ' Each call makes a new ClassMasterRuntime, and CType casts the Object returned by
        ' GetService, so a service of the wrong type throws InvalidCastException.
        Return CType(New ClassMasterRuntime().GetService(GetType(T)), T)
    End Function

    ''' <summary>Saves the assembly list as the Options dialog does and opens the main window on it.</summary>
    Friend Shared Function OpenWindow(ByVal ParamArray paths() As String) As tester
        ' The list is saved first and the type service refreshed, so the window's tree reads these
        ' paths when it is built.
        Runtime(Of IConfigurationService)().SaveAssemblies(ConfigurationTests.Assemblies(paths))
        Runtime(Of ITypeInfoService)().RefreshAssemblies()
        ' The status is set as it would be after a passed licence check, with the trial not
        ' activated.
        Start.statusInfo = "Not activated"
        ' Shared by design: the program opens one main window a run, the tests several.
        tester.CurrentTypeName = Nothing
        ' Windows of earlier tests stay subscribed to the runtime's shared notifications.
        For Each notification As String In New String() {"GotoRequested", "OptionsChanged"}
            ' Each named private static field of Notification is set to Nothing, which drops every
            ' handler attached so far; only these two are cleared.
            GetType(Notification).GetField(notification, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
        Dim window As New tester(New ClassSplash)
        ' Showing the window and then calling DoEvents runs pending messages, so load-time work
        ' finishes before a test touches the window.
        window.Show()
        Application.DoEvents()
        Return window
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _window IsNot Nothing Then _window.Dispose()
        ' Grouping is reset and saved so that one test's grouped tree does not carry into the
        ' next.
        tester._appSettings.GroupByNamespace = False
        tester._appSettings.Save()
    End Sub

    ''' <summary>Expands the tree down to a member of a type of TestTarget and selects it.</summary>
    Friend Shared Function SelectMember(ByVal window As tester, ByVal typeName As String, ByVal member As String) As TreeNode
        ' This assumes the ungrouped tree: types sit directly under the TestTarget node, which is
        ' found by its key.
        Dim target As TreeNode = window.tvAsmView.Nodes("TestTarget")
        target.Expand()
        ' Each level is expanded before its children are read, because expanding is what fills a
        ' node (expanding a missing assembly is what throws in the test below); Single throws
        ' unless exactly one node matches.
        Dim typeNode As TreeNode = target.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = typeName)
        typeNode.Expand()
        Dim node As TreeNode = If(member Is Nothing, typeNode, typeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = member))
        window.tvAsmView.SelectedNode = node
        Return node
    End Function

    Private Function RootNames() As String()
        ' The texts of the root nodes, in tree order.
        Return _window.tvAsmView.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub TreeListsTheSettingsAssembliesAndExpandsIntoTypes()
        ' A path that does not exist still gets a root node named from its file name without the
        ' extension; the error comes only when that node is expanded.
        _window = OpenWindow(TypeServicesTests.TargetPath, "/no/such/Missing.dll")
        Assert.Equal(New String() {"Assemblies", "Missing", "TestTarget"}, RootNames())
        Dim target As TreeNode = _window.tvAsmView.Nodes("TestTarget")
        Assert.Equal("assembly", target.ImageKey)
        target.Expand()
        Assert.Contains("Sample.Math.Calculator", target.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.ThrowsAny(Of IO.IOException)(Sub() _window.tvAsmView.Nodes("Missing").Expand())
    End Sub

    <Fact>
    Public Sub GroupedByNamespaceTheAssemblyExpandsIntoNamespaces()
        tester._appSettings.GroupByNamespace = True
        tester._appSettings.Save()
        _window = OpenWindow(TypeServicesTests.TargetPath)
        Dim target As TreeNode = _window.tvAsmView.Nodes("TestTarget")
        target.Expand()
        Assert.Equal(New String() {"Sample.Math", "Sample.Text"}, target.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Dim ns As TreeNode = target.Nodes(0)
        Assert.Equal("namespace", ns.ImageKey)
        ns.Expand()
        Assert.Contains("Sample.Math.Calculator", ns.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub TypeExpandsIntoFieldsMethodsPropertiesAndInterfaces()
        _window = OpenWindow(TypeServicesTests.TargetPath)
        Dim target As TreeNode = _window.tvAsmView.Nodes("TestTarget")
        target.Expand()
        Dim shape As TreeNode = target.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sample.Math.Shape")
        shape.Expand()
        ' Member texts are mapped to image keys; ToDictionary throws on a repeated text, so each
        ' text must be unique.
        Dim keys = shape.Nodes.Cast(Of TreeNode)().ToDictionary(Function(n) n.Text, Function(n) n.ImageKey)
        Assert.Equal("method", keys("Area() System.Double"))
        Assert.Equal("implementedinterfaces", keys("Implemented Interfaces"))
        Dim calc As TreeNode = target.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sample.Math.Calculator")
        calc.Expand()
        keys = calc.Nodes.Cast(Of TreeNode)().ToDictionary(Function(n) n.Text, Function(n) n.ImageKey)
        Assert.Equal("field", keys("Total"))
        ' A property appears under its getter's signature, get_Calls, yet carries the property
        ' image.
        Assert.Equal("property", keys("get_Calls() System.Int32"))
        ' Static methods get an image key of their own.
        Assert.Equal("methodstatic", keys("Twice(System.Int32) System.Int32"))
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTitleAndVersion()
        ' No assemblies are loaded, since the About box needs none.
        _window = OpenWindow()
        Dim about As String = Nothing
        Dialogs.Drive(Sub() _window.tsmiAbout.PerformClick(),
                      Sub(f)
                          about = Dialogs.Text(f)
                          f.Close()
                      End Sub)
        Assert.Contains("ClassMaster", about)
        ' The version shown must be the assembly version in the four-part form that
        ' Version.ToString gives for it.
        Assert.Contains("Version " & GetType(tester).Assembly.GetName().Version.ToString(), about)
    End Sub

    <Fact>
    Public Sub ClosingSavesFavoritesLayoutAndLastTestAndANewWindowRestoresThem()
        ' With SaveLastExecute on, the test that was run is expected to come back selected in the
        ' new window.
        tester._appSettings.SaveLastExecute = True
        tester._appSettings.Favorites = Nothing
        tester._appSettings.Save()
        Runtime(Of IConfigurationService)().SaveThreadModel(True)
        _window = OpenWindow(TypeServicesTests.TargetPath)
        Dim reset As TreeNode = SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
        _window.ctxToggleFavorite.PerformClick()
        ' Running Reset makes it the last test; the toggle above has already added it to the
        ' favourites.
        Dialogs.Drive(Sub() _window.tsbExecute.PerformClick())
        _window.Size = New Size(700, 500)
        ' Close, not Dispose, so the closing path writes size, favourites and last test; closing a
        ' shown, non-modal form also disposes it.
        _window.Close()

        _window = OpenWindow(TypeServicesTests.TargetPath)
        Assert.Equal(New Size(700, 500), _window.Size)
        Assert.Equal(reset.FullPath, _window.tvAsmView.SelectedNode.FullPath)
        Dim favorites As String() = Nothing
        Dialogs.Drive(Sub() _window.tsbFavorites.PerformClick(),
                      Sub(f)
                          favorites = Dialogs.Find(Of ListView)(f, "lsvFavs").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & " " & i.SubItems(1).Text).ToArray()
                          f.Close()
                      End Sub)
        ' Each entry is the member and the short type name, joined here by a space.
        Assert.Equal(New String() {"Reset() System.Void Calculator"}, favorites)
    End Sub
End Class
