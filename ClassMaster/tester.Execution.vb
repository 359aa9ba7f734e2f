' Implements the tester form's test-running workflow: choosing a type or member from the assembly
' tree, creating and releasing test objects, running a test, and showing its output. Tree
' selections flow through TestRefresh, which resets input grids and cached objects whenever the
' selected type changes and points the script designer at the new type. A run goes through the
' profiler (_tp), either on the background worker or synchronously in ExecuteTest, and both paths
' end in ProcessTestResults, which labels the output, optionally saves it to the clipboard
' service, and picks a visualizer. The profiler's TestObject and Output fields are shared by every
' handler, and the cleanup routines close and dispose them only when the clipboard service does
' not hold them.
Imports System.IO
Imports System.Reflection
Imports ClassMaster.Services
Imports ClassMaster.Runtime
Imports IxbeRix.Utilities
Imports IxbeRix.TypeServices
Imports IxbeRix.TypeImages
Imports System.Runtime.InteropServices

Partial Public Class tester
    Inherits System.Windows.Forms.Form

#Region " Private Methods "
    ''' <summary>
    ''' Maps a HelpSearchType value to the matching page of the compiled help file; any other value
    ''' falls through the Select and shows nothing.
    ''' </summary>
    Private Sub DisplayHelp(ByVal pane As Integer)
        Select Case pane
            Case HelpSearchType.Contents
                System.Windows.Forms.Help.ShowHelp(Me, "classmaster.chm", System.Windows.Forms.HelpNavigator.TableOfContents)
            Case HelpSearchType.Index
                System.Windows.Forms.Help.ShowHelp(Me, "classmaster.chm", System.Windows.Forms.HelpNavigator.Index, String.Empty)
            Case HelpSearchType.Keyword
                System.Windows.Forms.Help.ShowHelp(Me, "classmaster.chm", System.Windows.Forms.HelpNavigator.Find, String.Empty)
        End Select
    End Sub

    Private Sub DisplayObject()
        ' The assembly name is the file name of the assembly's CodeBase with its extension
        ' removed, so an assembly loaded from Foo.Bar.dll gives Foo.Bar, which is the key
        ' LoadConstructors passes to LookupTestType.
        Dim asmName As String = Path.GetFileNameWithoutExtension(_tp.TestObject.GetType().Assembly.CodeBase)
        Me.LoadConstructors(asmName, _tp.TestObject.GetType().FullName)
        ' Buttons are disabled before SetObject runs, so if no output is shown they stay off.
        Me.displayResults.EnableAllButtons(False)
        'We need to make sure that the object is not set to nothing.  This happens when passing an
        'interface, or abstract type, as the source.  In this case we can't determine the existing
        'connstructors; however, we can test the methods and there return values.
        If Not IsNothing(_tp.Output) Then
            displayResults.SetObject(_tp.Output, "PropertyGridVisualizer", True)
        End If
        ' The status strip always shows the test object's full type name here, even when no output
        ' is displayed.
        statusStrip.Items("ssObject").Text = _tp.TestObject.GetType().FullName
    End Sub

    ''' <summary>
    ''' Builds a documentation search URL from the selected tree node and opens it with the shell's
    ''' default handler.
    ''' </summary>
    Private Sub DisplayMSDNHelp()
        Dim strUrl As String = "http://msdn2.microsoft.com/en-us/library/@!searchTerm.aspx"
        Dim strResult As String = String.Empty
        Dim strMember As String
        Dim parts As String()
        Dim asmName As String
        Dim lookupName As String

        Dim targetNode As TreeNode = tvAsmView.SelectedNode
        Dim strPath As String = GetNormalizeFavoritePath(targetNode)
        ' The normalized path is split on backslashes: the first segment is the assembly, the
        ' second the type name used for lookup, and the next-to-last the node's parent, so A\B\C\D
        ' gives asmName A, lookupName B and nodeTypeName C.
        parts = strPath.Split("\"c)
        asmName = parts(0)
        lookupName = parts(1)
        Dim nodeTypeName As String = parts(parts.Length - 2)
        Dim nodeText As String = tvAsmView.SelectedNode.Text

        Dim targType As TestType
        targType = LookupTestType(asmName, lookupName)
        ' Methods and properties are searched as Type.Member; accessor names lose their prefix, so
        ' get_Count becomes Count.
        If TypeImageList.IsMethod(targetNode.ImageKey) Or TypeImageList.IsProperty(targetNode.ImageKey) Then

            Dim methodName As String = targType.GetTestMethod(nodeText).Method.Name
            ' Requiring more than four characters keeps Substring in range and leaves a non-empty
            ' member name; a name that is exactly get_ is used whole.
            If ((methodName.Length > 4) AndAlso (methodName.Substring(0, 4) = "get_" Or methodName.Substring(0, 4) = "set_")) Then
                strMember = methodName.Remove(0, 4)
            Else
                strMember = methodName
            End If

            Dim searchString As String = lookupName + "." + strMember
            strResult = strUrl.Replace("@!searchTerm", searchString)
        ElseIf TypeImageList.IsType(targetNode.ImageKey) Then
            strResult = strUrl.Replace("@!searchTerm", lookupName)
        ElseIf TypeImageList.IsImplementedInterface(targetNode.ImageKey) Or TypeImageList.IsAbstract(targetNode.ImageKey) Then
            If targType.Interfaces.ContainsKey(nodeTypeName) AndAlso Not lookupName = nodeTypeName Then
                strResult = strUrl.Replace("@!searchTerm", nodeTypeName)
            Else
                strResult = strUrl.Replace("@!searchTerm", lookupName)
            End If
        ElseIf TypeImageList.IsField(targetNode.ImageKey) Then
            ' Fields use their signature text from the TestType as the member part of the search
            ' term.
            strMember = targType.GetTestField(nodeText).Signature

            Dim searchString As String = lookupName + "." + strMember
            strResult = strUrl.Replace("@!searchTerm", searchString)
        End If
        System.Diagnostics.Process.Start(strResult)
    End Sub

    ''' <summary>
    ''' Builds a web search query from the selected node, combining the type name with the member
    ''' name, and opens it with the default handler.
    ''' </summary>
    Private Sub DisplayGoogleResults()
        ' The two placeholders sit next to each other; after @!typeName is replaced, the
        ' !@methodName tail remains, so type X with member Length ends as q=X+Length and a type
        ' node with no member ends as q=X.
        Dim strUrl As String = "http://www.google.com/search?q=@!typeName!@methodName"
        Dim strResult As String = String.Empty
        Dim strMember As String = String.Empty
        Dim targetNode As TreeNode = tvAsmView.SelectedNode
        Dim strPath As String = GetNormalizeFavoritePath(targetNode)
        Dim parts As String() = strPath.Split("\"c)
        Dim asmName As String = parts(0)
        Dim lookupName As String = parts(1)
        Dim nodeTypeName As String = parts(parts.Length - 2)
        Dim nodeText As String = tvAsmView.SelectedNode.Text

        Dim targType As TestType
        targType = LookupTestType(asmName, lookupName)
        ' Decided before a member node moves targType to the interface.
        Dim underInterface As Boolean = targType.Interfaces.ContainsKey(nodeTypeName) AndAlso Not lookupName = nodeTypeName
        ' Unlike the documentation search, a member shown under an implemented interface is
        ' resolved on that interface's TestType, so the method lookup uses the interface's
        ' members.
        If TypeImageList.IsMethod(targetNode.ImageKey) Or TypeImageList.IsProperty(targetNode.ImageKey) Then
            If underInterface Then
                targType = targType.Interfaces(nodeTypeName)
            End If
            Dim methodName As String = targType.GetTestMethod(nodeText).Method.Name
            If ((methodName.Length > 4) AndAlso (methodName.Substring(0, 4) = "get_" Or methodName.Substring(0, 4) = "set_")) Then
                strMember = methodName.Remove(0, 4)
            Else
                strMember = methodName
            End If
        ElseIf TypeImageList.IsField(targetNode.ImageKey) Then
            strMember = targType.GetTestField(nodeText).Signature
        End If
        ' The same underInterface flag picks the type part of the query for every node kind,
        ' fields and type nodes included.
        If underInterface Then
            strResult = strUrl.Replace("@!typeName", nodeTypeName)
        Else
            strResult = strUrl.Replace("@!typeName", lookupName)
        End If

        ' The plus sign joins the two search words only when a member was found; otherwise the
        ' placeholder is just removed.
        If strMember.Length > 0 Then
            strResult = strResult.Replace("!@methodName", "+" + strMember)
        Else
            strResult = strResult.Replace("!@methodName", String.Empty)
        End If

        System.Diagnostics.Process.Start(strResult)
    End Sub
    ''' <summary>
    ''' Fills the constructor combo box with each constructor signature of the looked-up type.
    ''' </summary>
    Private Sub LoadConstructors(ByVal asmName As String, ByVal typeName As String)
        Dim targType As TestType = Nothing
        ' The list is cleared before the lookup, so a type that cannot be found leaves it empty
        ' rather than showing the previous type's constructors.
        Me.cmbConstructors.Items.Clear()
        targType = LookupTestType(asmName, typeName)
        If Not IsNothing(targType) Then
            For Each c As TestConstructor In targType.Constructors
                Me.cmbConstructors.Items.Add(c.Signature)
            Next
        End If
    End Sub
    ''' <summary>
    ''' F5 triggers the Execute toolbar button; the key is still passed to the base class, and its
    ''' return value is what decides whether F5 counts as handled.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F5 Then
            Me.tsbExecute.PerformClick()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    'This method only clears the display of type members not associated member data.  The method data
    'is revalidated based on the testType metadata.
    Private Sub ClearAllDisplays()
        ' Only visual state is reset here; the profiler's TestObject and Output are left alone.
        Me.displayResults.Clear()
        Me.lblDisplay.Text = "Results"
    End Sub

    ''' <summary>
    ''' Overload that always resets inputs when the type changes.
    ''' </summary>
    Private Sub TestRefresh(ByVal node As TreeNode, ByVal methodName As String, ByVal keepOutPut As Boolean)
        Me.TestRefresh(node, methodName, keepOutPut, False)
    End Sub
    ''' <summary>
    ''' Synchronizes the form with the selected node: a type change resets inputs, cached objects
    ''' and the script designer, while an empty method name on the same type shows the current test
    ''' object as output.
    ''' </summary>
    Private Sub TestRefresh(ByVal node As TreeNode, ByVal methodName As String, ByVal keepOutPut As Boolean, ByVal keepInput As Boolean)
        Dim asmName As String = NodeSearcher.GetNodeAssemblyName(node)
        Dim typeName As String = NodeSearcher.GetNodeTypeName(node)
        'Important! - if we swich # of input params between methods we need to kill these bindings.
        If typeName <> CurrentTypeName Then
            CurrentTypeName = typeName
            ' With keepInput set, grids, constructor list and the designer's constructor and
            ' method are left as they were, and constructors are not reloaded.
            If Not keepInput Then
                If Not IsNothing(Me.dgMethod.DataSource) Then
                    Me.dgMethod.DataSource.Clear()
                End If
                If Not IsNothing(Me.dgConstructor.DataSource) Then
                    Me.dgConstructor.DataSource.Clear()
                End If
                cmbConstructors.Items.Clear()
                Me._tsd.Constructor = Nothing
                Me._tsd.Method = Nothing
                Me.LoadConstructors(asmName, CurrentTypeName)
            End If
            ' The previous test object is always released on a type change; the previous output is
            ' kept only when the caller asks for it.
            CleanUpLastTestObjects()
            If Not keepOutPut Then
                CleanUpLastOutPut()
            End If
            ' Clears the result display through the same handler as the Delete button.
            displayResults_DeleteClick(Nothing, Nothing)
            ' The designer is pointed at the new type and its script is named after it, so a later
            ' Save stores that type.
            Me._tsd.TestType = LookupType(asmName, typeName)
            Me._tsd.ScriptName = CurrentTypeName
        ElseIf methodName.Length = 0 AndAlso Not (IsNothing(Me._tp.TestObject)) Then
            ' empty method name here indicates virtual constructor
            Me._tp.Output = Me._tp.TestObject
            displayResults.SetObject(Me._tp.Output, "PropertyGridVisualizer", True)
            Me.lblDisplay.Text = "Results -- " + Me._tp.Output.GetType().Name
        End If
        ' Execute is enabled after every refresh, whichever branch ran.
        Me.tsbExecute.Enabled = True
        If methodName.Length = 0 Then
            statusStrip.Items("ssObject").Text = CurrentTypeName
        Else
            statusStrip.Items("ssObject").Text = CurrentTypeName + "." + methodName
        End If
    End Sub
    ''' <summary>
    ''' Unconditional reset used when the selection is gone or can no longer be found; unlike
    ''' TestRefresh it leaves the designer's Method and the constructor combo box untouched.
    ''' </summary>
    Private Sub ClearAll()
        If Not IsNothing(Me.dgMethod.DataSource) Then
            Me.dgMethod.DataSource.Clear()
        End If
        If Not IsNothing(Me.dgConstructor.DataSource) Then
            Me.dgConstructor.DataSource.Clear()
        End If
        Me._tsd.Constructor = Nothing
        CleanUpLastTestObjects()
        CleanUpLastOutPut()
        Me.displayResults_DeleteClick(Nothing, Nothing)
        statusStrip.Items("ssObject").Text = String.Empty
    End Sub
    ''' <summary>
    ''' Releases the current output: it is closed and then disposed when it exposes public instance
    ''' methods of those names, unless the clipboard service holds it, and the field is cleared in
    ''' both cases.
    ''' </summary>
    Private Sub CleanUpLastOutPut()
        Try
            If Not Me._tp.Output Is Nothing Then
                Dim rt As New ClassMasterRuntime
                Dim cliprov As IClipboardService = DirectCast(rt.GetService(GetType(IClipboardService)), IClipboardService)
                ' only dispose if the object does not exist in the clipboard provider
                If Not cliprov.IsOnClipBoard(Me._tp.Output) Then
                    ' Close and Dispose are called late-bound, so the reflection check keeps them
                    ' from being called on types that lack them.
                    If Not Me._tp.Output.GetType.GetMethod("Close", BindingFlags.Instance Or BindingFlags.Public) Is Nothing Then
                        Me._tp.Output.Close()
                    End If
                    If Not Me._tp.Output.GetType.GetMethod("Dispose", BindingFlags.Instance Or BindingFlags.Public) Is Nothing Then
                        Me._tp.Output.Dispose()
                    End If
                End If
                ' The reference is dropped even for clipboard objects; the clipboard service keeps
                ' its own reference to them.
                Me._tp.Output = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same release rules as CleanUpLastOutPut, applied to the object under test.
    ''' </summary>
    Private Sub CleanUpLastTestObjects()
        Try
            If Not Me._tp.TestObject Is Nothing Then
                Dim rt As New ClassMasterRuntime
                Dim cliprov As IClipboardService = DirectCast(rt.GetService(GetType(IClipboardService)), IClipboardService)
                ' only dispose if the object does not exist in the clipboard provider
                If Not cliprov.IsOnClipBoard(Me._tp.TestObject) Then
                    If Not Me._tp.TestObject.GetType.GetMethod("Close", BindingFlags.Instance Or BindingFlags.Public) Is Nothing Then
                        Me._tp.TestObject.Close()
                    End If
                    If Not Me._tp.TestObject.GetType.GetMethod("Dispose", BindingFlags.Instance Or BindingFlags.Public) Is Nothing Then
                        Me._tp.TestObject.Dispose()
                    End If
                End If
                Me._tp.TestObject = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reloads assembly metadata, copies the runtime's DisplayInternals setting to the result
    ''' display, and rebuilds the assembly tree, in that order, so the tree is built from refreshed
    ''' metadata.
    ''' </summary>
    Private Sub RefreshOptions(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rt As New ClassMasterRuntime
        Dim typeMgr As ITypeInfoService = DirectCast(rt.GetService(GetType(ITypeInfoService)), ITypeInfoService)
        typeMgr.RefreshAssemblies()
        displayResults.DisplayInternals = ClassMasterRuntime.DisplayInternals
        LoadAssemblies()
    End Sub

    ''' <summary>
    ''' Runs the test on the worker thread; the Boolean returned by Execute becomes e.Result for the
    ''' completion handler.
    ''' </summary>
    Private Sub BackgroundExecutor_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _backgroundExecutor.DoWork
        e.Result = Me._tp.Execute()
    End Sub
    Private Sub BackgroundExecutor_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundExecutor.RunWorkerCompleted
        'Guaranteed on the main UI thread
        'Check for errors
        'Display outputs
        StopDisplayBusy()
        ' A True result means success: the method input values are written back to the designer
        ' and the profiler's total time is shown.
        If CBool(e.Result) Then
            Me._tsd.SetMethodInputValues()

            Me.DisplayTime(_tp.TotalExecutionTime.ToString())
        Else
            ' On failure an error dialog is shown only when the profiler recorded an exception; a
            ' failure without one shows no message.
            If Not (_tp.Exception Is Nothing) Then
                Dim errorForm As New frmError
                Dim errorMessage As String = ExceptionHelper.GetExceptionMessage(_tp.Exception, String.Empty)
                Dim stackMessage As String = _tp.Exception.StackTrace
                errorForm.ShowError(errorMessage, stackMessage, MsgBoxStyle.Critical, "Execution Error", True)
            End If
        End If

        ' Results are processed whether the run succeeded or failed, so the output label and
        ' display always reflect the profiler's current Output.
        ProcessTestResults()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Synchronous counterpart of the background worker path, with the same success and failure
    ''' handling, run on the UI thread.
    ''' </summary>
    Private Sub ExecuteTest()
        StartDisplayBusy("Executing...")
        ' DoEvents lets the busy indicator paint before Execute blocks the UI thread.
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        If Me._tp.Execute() Then
            StopDisplayBusy()
            Me._tsd.SetMethodInputValues()
            Me.DisplayTime(_tp.TotalExecutionTime.ToString())
        Else
            StopDisplayBusy()
            If Not (Me._tp.Exception Is Nothing) Then
                Dim errorForm As New frmError
                Dim errorMessage As String = ExceptionHelper.GetExceptionMessage(Me._tp.Exception, String.Empty)
                Dim stackMessage As String = Me._tp.Exception.StackTrace
                errorForm.ShowError(errorMessage, stackMessage, MsgBoxStyle.Critical, "Execution Error", True)
            End If
        End If
        ProcessTestResults()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Labels the output, saves it to the clipboard service when the app settings ask for it, and
    ''' shows it with the visualizer chosen by the profiler's OutputDisplayType.
    ''' </summary>
    Private Sub ProcessTestResults()
        If _tp.Output Is Nothing Then
            lblDisplay.Text = "Results -- None"
        Else
            Me.lblDisplay.Text = "Results --" + TypeHelper.GetTypeName(Me._tp.Output.GetType())
            If _appSettings.SaveOutputToClipboard Then
                Dim rt As New ClassMasterRuntime
                Dim cliprov As IClipboardService = DirectCast(rt.GetService(GetType(IClipboardService)), IClipboardService)
                Dim savetext As String
                ' The clipboard entry is named after the input type, plus the method when one was
                ' run, and the 12-hour time, for example Ns.Foo.Bar (03:15:42).
                If Me._tp.Script.InputMethod Is Nothing Then
                    savetext = Me._tp.Script.InputType.FullName + " (" + DateTime.Now.ToString("hh:mm:ss") + ")"
                Else
                    savetext = Me._tp.Script.InputType.FullName + "." + Me._tp.Script.InputMethod.Name + " (" + DateTime.Now.ToString("hh:mm:ss") + ")"
                End If
                cliprov.SaveObject(savetext, Me._tp.Output)
            End If
        End If

        ' Buttons are disabled before the visualizer is chosen; an OutputDisplayType outside the
        ' five listed cases leaves the display as it was.
        Me.displayResults.EnableAllButtons(False)

        ' Display will always default to user friendly results (i.e. PropertyGridVisualizer), unless
        ' one of the special modes are overrided by the user: HTML, XML, DataGrid
        Select Case Me._tp.OutputDisplayType
            Case DisplayType.XML
                Me.displayResults.SetObject(Me._tp.Output, "XmlVisualizer", True)
            Case DisplayType.HTML
                Me.displayResults.SetObject(Me._tp.Output, "HtmlVisualizer", True)
            Case DisplayType.DataSet
                Me.displayResults.SetObject(Me._tp.Output, "DataGridViewVisualizer", True)
            Case DisplayType.PropertyGrid
                ' Note: PropertyGrid and None return the same instance of the PropertyGridVisualizer
                Me.displayResults.SetObject(Me._tp.Output, "PropertyGridVisualizer", True)
            Case DisplayType.None
                Me.displayResults.SetObject(Me._tp.Output, "PropertyGridVisualizer", True)
        End Select
    End Sub
    ''' <summary>
    ''' Selects the tree node for an object instance and shows that instance as both test object and
    ''' output without calling TestRefresh, so the input grids keep their contents.
    ''' </summary>
    Private Sub GotoObject(ByVal target As Object)
        Try
            ' FindNodeForObject returning False means the object's type is not in the tree, so the
            ' user is told and nothing changes.
            If Not _nodeSearcher.FindNodeForObject(target, _appSettings.GroupByNamespace) Then
                MsgBox("Unable to find object to test.", MsgBoxStyle.Information)
            Else
                'Note: prior to this call we already ahve a current tree node selected and a name, we have
                'the exact object instance, but we want to change to a new TestProfile script...
                'If we call RefreshTestProfiler we WILL LOSE the objet instance.
                'However, we don't want to call clear on the DataGrid...
                'This is not good ... b/c for the general case here we don't know the source of the object
                If Me._tp Is Nothing Then
                    Me._tp = New TestProfiler()
                End If

                Me.displayResults.EnableAllButtons(False)
                Me._tp.TestObject = target
                Me._tp.Output = Me._tp.TestObject 'by default
                If Me._tp.Output Is Nothing Then
                    Me.lblDisplay.Text = "Results -- None"
                Else
                    Me.lblDisplay.Text = "Results -- " + Me._tp.Output.GetType().Name

                End If

                displayResults.SetObject(target, "PropertyGridVisualizer", True)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub runtime_GotoClick(ByVal sender As Object, ByVal e As GotoRequestEventArgs)
        ' Invoke runs GotoObject on the thread that owns the tree view and blocks until it
        ' finishes, so the tree and display are changed only on that thread.
        Me.tvAsmView.Invoke(New NavigateGotoRequest(AddressOf GotoObject), New Object() {e.ObjectGoto})
    End Sub
#End Region 'Private Methods

#Region " Event Handlers "
    Private Sub displayResults_ClipboardClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayResults.ClipboardClick
        ' Both the profiler and its output are checked, since _tp stays Nothing until a script is
        ' opened or an object is loaded.
        If _tp Is Nothing OrElse _tp.Output Is Nothing Then
            MsgBox("There is not output object to save..", MsgBoxStyle.Information)
        Else
            Dim rt As New ClassMasterRuntime
            Dim cliprov As IClipboardService = DirectCast(rt.GetService(GetType(IClipboardService)), IClipboardService)
            cliprov.SaveToClipboard(Me._tp.Output)
            displayResults.Focus()
        End If
    End Sub
    Private Sub displayResults_DeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayResults.DeleteClick
        ClearAllDisplays()
    End Sub
    Private Sub displayResults_GotoClick(ByVal sender As Object, ByVal e As GotoRequestEventArgs) Handles displayResults.GotoClick
        ' Passes the request on to Notification rather than navigating here.
        Notification.SendGotoRequest(e)
    End Sub

    Private Sub dgConstructor_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgConstructor.CellClick
        ' Column 0 is the edit column; RowIndex -1 is the header row, so header clicks are
        ' ignored.
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then
            Me._tsd.SetCInput()
            ' The previous test object is released after constructor inputs change, so the next
            ' run does not reuse an instance built with the old arguments.
            CleanUpLastTestObjects()
        End If
    End Sub
    Private Sub dgConstructor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgConstructor.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter handled stops the grid from moving to the next row while it opens the
            ' input editor.
            e.Handled = True
            Me._tsd.SetCInput()
            CleanUpLastTestObjects()
        End If
    End Sub
    Private Sub dgConstructor_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgConstructor.RowHeaderMouseDoubleClick
        Me._tsd.SetCInput()
        CleanUpLastTestObjects()
    End Sub
    Private Sub dgConstructor_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgConstructor.CellToolTipTextNeeded
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then
            e.ToolTipText = "Edit..."
        End If
    End Sub

    Private Sub dgMethod_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMethod.CellClick
        ' Method input edits leave the test object in place, since method arguments do not affect
        ' how it was constructed.
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then Me._tsd.SetMInput()
    End Sub
    Private Sub dgMethod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgMethod.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Me._tsd.SetMInput()
        End If
    End Sub
    Private Sub dgMethod_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgMethod.RowHeaderMouseDoubleClick
        Me._tsd.SetMInput()
    End Sub
    Private Sub dgMethod_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgMethod.CellToolTipTextNeeded
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then
            e.ToolTipText = "Edit..."
        End If
    End Sub

    'File Menu Strip actions start
    Private Sub tsbExecute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbExecute.Click
        RunScript()
    End Sub
    Private Sub tsbAddRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddRef.Click
        ' The options dialog is kept in a field while it is open and disposed and cleared
        ' afterwards.
        _testingOptions = New TesterOptions
        _testingOptions.ShowDialog(Me)
        Refresh()
        _testingOptions.Dispose()
        _testingOptions = Nothing
        If Not IsNothing(Me.tvAsmView.SelectedNode) Then
            ' After references change, the previous selection is looked up again by its normalized
            ' path; if it is gone, or nothing was selected, every input and cached object is
            ' reset.
            If Not _nodeSearcher.FindNodeForFavorite(GetNormalizeFavoritePath(Me.tvAsmView.SelectedNode), _appSettings.GroupByNamespace) Then
                ClearAll()
            End If
        Else
            ClearAll()
        End If
    End Sub
    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click
        ' A script opened from the toolbar only enables Execute and makes sure a profiler exists;
        ' unlike the menu command it leaves _returnOutput and the displays unchanged.
        If _tsd.Browse() = DialogResult.OK Then
            Me.tsbExecute.Enabled = True
            If _tp Is Nothing Then
                _tp = New TestProfiler
            End If
        End If
    End Sub
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        ' The form's ReturnOutput setting is copied into the designer before saving so the saved
        ' script includes it.
        _tsd.ReturnOutput = _returnOutput
        _tsd.Save()
    End Sub
    Private Sub tsbMSDN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMSDN.Click, tsmiSearchMSDN.Click
        DisplayMSDNHelp()
    End Sub
    Private Sub tsbGoogle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGoogle.Click, tsmiSearchGoogle.Click
        DisplayGoogleResults()
    End Sub
    Private Sub tsbViewClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbViewClipboard.Click
        Dim rt As New ClassMasterRuntime
        Dim cliprov As IClipboardService = DirectCast(rt.GetService(GetType(IClipboardService)), IClipboardService)
        ' ViewClipboard returns the object the user picked, or Nothing, in which case nothing
        ' happens.
        Dim target As Object = cliprov.ViewClipboard()

        If Not IsNothing(target) Then
            If Not _nodeSearcher.FindNodeForObject(target, _appSettings.GroupByNamespace) Then
                MsgBox("Unable to find object to test.", MsgBoxStyle.Information)
            Else
                If Me._tp Is Nothing Then
                    Me._tp = New TestProfiler()
                End If

                ' The picked object is both the test object and the default output before the
                ' refresh, so with an unchanged type TestRefresh's empty method name shows it as
                ' the result.
                Me._tp.TestObject = target
                Me._tp.Output = target 'by default
                Me.TestRefresh(tvAsmView.SelectedNode, String.Empty, False)
                Me.DisplayObject()
            End If
        End If
    End Sub
    Private Sub tsbFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFavorites.Click
        'Favorites for a particular type
        Using favForm As New Favorites
            favForm.Items = _favorites
            If favForm.ShowDialog() = DialogResult.OK Then
                Me.Refresh()
                If favForm.SelectedFavorite.Length > 0 Then
                    If _nodeSearcher.FindNodeForFavorite(favForm.SelectedFavorite, _appSettings.GroupByNamespace) Then
                        Me.tsbExecute.Enabled = True
                        If Me._tp Is Nothing Then
                            Me._tp = New TestProfiler
                        End If
                        ' Output is kept (keepOutPut True) so choosing a favorite does not release
                        ' the current result.
                        Me.TestRefresh(tvAsmView.SelectedNode, tvAsmView.SelectedNode.Text, True)
                        If TypeImageList.IsMethod(Me.tvAsmView.SelectedNode.ImageKey) Then
                            Me.DisplayMethodParms()
                        End If
                    Else
                        MsgBox("Unable to find object to test.", MsgBoxStyle.Information)
                    End If
                End If
            End If
        End Using
        ' Brings the tester back to the front after the modal dialog closes.
        Me.BringToFront()
    End Sub
    Private Sub SaveFavoritesWindow(ByVal favForm As Favorites)
        ' Records the favorites window's size, position and maximized state as strings; nothing is
        ' stored when the app settings are not loaded.
        Dim favWin As New Screen
        If Not _appSettings Is Nothing Then
            With favWin
                .Name = "favwindow"
                .Height = favForm.Height.ToString()
                .width = favForm.Width.ToString()
                .Xpos = favForm.Location.X.ToString()
                .Ypos = favForm.Location.Y.ToString()
                .Maximized = (favForm.WindowState = FormWindowState.Maximized)
            End With
            _appSettings.FavsWindow = favWin
        End If
    End Sub
    'File Menu Strip actions end

    'Main Menu Strip actions start
    Private Sub tsmiOpenScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOpenScript.Click
        If _tsd.Browse() = DialogResult.OK Then
            ' Unlike the toolbar Open button, the menu command takes the script's ReturnOutput
            ' setting and resets the result display and status text.
            _returnOutput = _tsd.ReturnOutput
            Me.tsbExecute.Enabled = True
            Me.ClearAllDisplays()
            Me.statusStrip.Items("ssObject").Text = _tsd.ScriptName
            If Me._tp Is Nothing Then
                Me._tp = New TestProfiler
            End If
        End If
    End Sub
    Private Sub tsmiSaveScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveScript.Click
        ' Same save sequence as the toolbar button: the ReturnOutput setting is pushed into the
        ' designer first.
        _tsd.ReturnOutput = _returnOutput
        _tsd.Save()
    End Sub
    Private Sub tsmiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExit.Click
        Me.Close()
    End Sub
    Private Sub tsmiOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOptions.Click
        Dim options As New TesterOptions
        options.ShowDialog(Me)
        ' Color preferences are reloaded after the dialog closes so changes apply at once, and the
        ' dialog is disposed after that.
        Me.LoadUserColorPreferences()
        options.Dispose()
    End Sub
    Private Sub tsmiContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiContents.Click
        DisplayHelp(HelpSearchType.Contents)
    End Sub
    Private Sub tsmiIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiIndex.Click
        DisplayHelp(HelpSearchType.Index)
    End Sub
    'Main Menu Strip actions end
#End Region 'Event Handlers

End Class
