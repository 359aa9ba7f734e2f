Imports System.Reflection
Imports ClassMaster
Imports ClassMaster.Runtime
Imports ClassMaster.Services
Imports IxbeRix.TypeServices

''' <summary>
''' Running a test from the main window as a user does: pick a member and a constructor, enter the
''' parameters through the input dialog, execute, read the results.
''' </summary>
Public Class ExecuteTests
    Implements IDisposable

    ''' <summary>
    ''' The main window is opened on the sample target for each test and disposed in Dispose.
    ''' </summary>
    Private ReadOnly _window As tester

    Public Sub New()
        ' The thread model is saved as True before the window opens so the tests can read results
        ' straight after Execute; only BackgroundWorkerRunsTheTestToo switches it to False, and
        ' that test then waits for the result.
        TesterTests.Runtime(Of IConfigurationService)().SaveThreadModel(True)
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _window.Dispose()
    End Sub

    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return ObjectDisplayTests.All(parent)
    End Function

    ''' <summary>Opens the input dialog of a grid row, as a click on its "Edit..." cell does, and drives it.</summary>
    Friend Shared Sub EditRow(ByVal grid As DataGridView, ByVal row As Integer, ByVal ParamArray handlers() As Action(Of Form))
        ' The current cell is set first so the input dialog edits this row; OnCellClick is
        ' protected, so it is invoked by reflection with column 0 and the row.
        grid.CurrentCell = grid(0, row)
        Dim onCellClick As MethodInfo = GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dialogs.Drive(Sub() onCellClick.Invoke(grid, New Object() {New DataGridViewCellEventArgs(0, row)}), handlers)
    End Sub

    ''' <summary>Types text into the dialog's input box or combo, as the keyboard does, and presses Ok.</summary>
    Friend Shared Function Typed(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   ' The input is the first control tagged "Input" or the first combo box,
                   ' whichever comes first in the search.
                   Dim input As Control = Controls(f).First(Function(c) "Input".Equals(c.Tag) OrElse TypeOf c Is ComboBox)
                   input.Text = text
                   If TypeOf input Is ComboBox Then
                       ' Setting Text in code does not count as typing, so OnTextUpdate is raised
                       ' as a keystroke would raise it.
                       GetType(ComboBox).GetMethod("OnTextUpdate", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input, New Object() {EventArgs.Empty})
                   End If
                   Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
               End Sub
    End Function

    ''' <summary>Picks an item of the dialog's combo, as a user's selection does.</summary>
    Friend Shared Sub Pick(ByVal f As Form, ByVal item As String)
        ' Single throws unless the dialog holds exactly one combo box.
        Dim combo As ComboBox = Controls(f).OfType(Of ComboBox)().Single()
        combo.SelectedItem = item
        ' Setting SelectedItem in code does not raise SelectionChangeCommitted, so the event is
        ' raised here as a user's choice would raise it.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(combo, New Object() {EventArgs.Empty})
    End Sub

    Friend Shared Function Picked(ByVal item As String) As Action(Of Form)
        Return Sub(f)
                   Pick(f, item)
                   Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
               End Sub
    End Function

    Friend Shared Function Inputs(ByVal grid As DataGridView) As Object()
        ' Column 2 of the grid's table holds each parameter's value, which is where written-back
        ' out values can be read.
        Return CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r(2)).ToArray()
    End Function

    Private Sub Execute(ByVal ParamArray handlers() As Action(Of Form))
        ' The handlers answer dialogs that Execute opens, such as the error dialog.
        Dialogs.Drive(Sub() _window.tsbExecute.PerformClick(), handlers)
    End Sub

    <Fact>
    Public Sub StaticMethodReturnsItsResult()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Twice(System.Int32) System.Int32")
        EditRow(_window.dgMethod, 0, Typed("21"))
        Execute()
        Assert.Equal("Results --Int32", _window.lblDisplay.Text)
        ' Twice of 21 gives 42, and the label names the result type Int32.
        Assert.Equal("42", CStr(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub ConstructorThenInstanceMethodWithParameters()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Add(System.Int32,System.String) System.Int32")
        ' The constructor is chosen by its display string; its single parameter then appears in
        ' dgConstructor.
        _window.cmbConstructors.SelectedItem = "New(Calculator(System.Int32)"
        EditRow(_window.dgConstructor, 0, Typed("5"))
        EditRow(_window.dgMethod, 0, Typed("3"))
        EditRow(_window.dgMethod, 1, Typed("4"))
        Execute()
        Assert.Equal("12", CStr(_window.displayResults.SelectedObject))
        ' The expected 19 is 12 + 3 + 4, so the second run must work on the object left by the
        ' first run rather than on a new one built with 5.
        Execute()
        Assert.Equal("19", CStr(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub OutParameterIsWrittenBackAndVoidCallShowsTheTestObject()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Divide(System.Int32,System.Int32,System.Int32&) System.Void")
        EditRow(_window.dgMethod, 0, Typed("7"))
        EditRow(_window.dgMethod, 1, Typed("2"))
        ' The out parameter starts as <Null>; with 7 and 2, the tests expect 1 to be written back
        ' to its row and Total to be 3.
        EditRow(_window.dgMethod, 2, Picked("<Null>"))
        Execute()
        Assert.Equal(CObj(1), Inputs(_window.dgMethod)(2))
        ' A Sub returns nothing, so the results display is expected to show the test object
        ' itself.
        Dim calc As Sample.Math.Calculator = Assert.IsType(Of Sample.Math.Calculator)(_window.displayResults.SelectedObject)
        Assert.Equal(3, calc.Total)
    End Sub

    <Fact>
    Public Sub ExceptionShowsTheErrorDialog()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Divide(System.Int32,System.Int32,System.Int32&) System.Void")
        EditRow(_window.dgMethod, 0, Typed("7"))
        EditRow(_window.dgMethod, 1, Typed("0"))
        EditRow(_window.dgMethod, 2, Picked("<Null>"))
        Dim shown As String = Nothing
        Execute(Sub(f)
                    ' The error dialog's title and its txtErr text are read, and the dialog is
                    ' closed so Execute can return.
                    shown = f.Text & ": " & Controls(f).OfType(Of TextBox)().First(Function(t) t.Name = "txtErr").Text
                    f.Close()
                End Sub)
        Assert.StartsWith("Execution Error: ", shown)
        ' The message of a new DivideByZeroException is used for the comparison, so the assert
        ' does not depend on the message's language.
        Assert.Contains(New DivideByZeroException().Message, shown)
    End Sub

    <Fact>
    Public Sub BackgroundWorkerRunsTheTestToo()
        TesterTests.Runtime(Of IConfigurationService)().SaveThreadModel(False)
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Twice(System.Int32) System.Int32")
        EditRow(_window.dgMethod, 0, Typed("4"))
        Execute()
        Dim until As Date = Now.AddSeconds(10)
        ' The result arrives after Execute returns, so the message queue is pumped until the label
        ' changes or 10 seconds pass.
        While _window.lblDisplay.Text <> "Results --Int32" AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.Equal("8", CStr(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub GenericMethodTakesItsTypeArgumentAsAParameter()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Echo(T) T")
        ' A generic method's type argument is an extra first row, filled in as a type name before
        ' the value row.
        EditRow(_window.dgMethod, 0, Typed("System.String"))
        EditRow(_window.dgMethod, 1, Typed("hello"))
        Execute()
        Assert.Equal("hello", CStr(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub GenericTypeTakesItsTypeArgumentAsAConstructorParameter()
        ' Nothing as the member selects only the type, which leaves its constructors to choose
        ' from.
        TesterTests.SelectMember(_window, "Sample.Math.Box`1", Nothing)
        _window.cmbConstructors.SelectedItem = "New(Box`1(T)"
        EditRow(_window.dgConstructor, 0, Typed("System.String"))
        EditRow(_window.dgConstructor, 1, Typed("boxed"))
        Execute()
        Dim box As Sample.Math.Box(Of String) = Assert.IsType(Of Sample.Math.Box(Of String))(_window.displayResults.SelectedObject)
        Assert.Equal("boxed", box.Content)
    End Sub

    <Fact>
    Public Sub ListResultIsShownInTheDataGrid()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Words(System.String) System.Collections.Generic.List`1[System.String]")
        EditRow(_window.dgMethod, 0, Typed("a b c"))
        Execute()
        Assert.Equal("DataGridViewVisualizer", _window.displayResults.CurrentVisualizer)
        ' Three rows for "a b c" show the List result bound to the grid visualizer.
        Assert.Equal(3, Controls(_window.displayResults).OfType(Of DataGridView)().Single().Rows.Count)
    End Sub

    <Fact>
    Public Sub ResultOfATypeNestedInAGenericOneIsShown()
        TesterTests.SelectMember(_window, "Sample.Text.Joiner", "Words(System.String) System.Collections.Generic.Dictionary`2+KeyCollection[System.String,System.Int32]")
        EditRow(_window.dgMethod, 0, Typed("a b a"))
        Execute()
        ' The label must show the nested type with the generic arguments of its outer type.
        Assert.Equal("Results --KeyCollection<String,Int32>", _window.lblDisplay.Text)
    End Sub

    <Fact>
    Public Sub InputDialogConvertsPrimitivesEnumsAndTypesAndRefusesBadText()
        Dim parm As New ParmInfo With {.Name = "x", .ParmType = GetType(Integer)}
        Dim input As New TestInputDisplay(parm, Nothing)
        Dim stayedOpen As Boolean
        Dialogs.Drive(Sub() input.ShowDialog(),
                      Sub(f)
                          Typed("abc")(f)
                          ' Bad text must be refused, so the dialog is still visible after Ok
                          ' before the valid text is typed.
                          stayedOpen = f.Visible
                          Typed("12")(f)
                      End Sub)
        Assert.True(stayedOpen)
        Assert.Equal(CObj(12), input.ReturnValue)

        input = New TestInputDisplay(New ParmInfo With {.Name = "o", .ParmType = GetType(Sample.Math.Options)}, Nothing)
        Dialogs.Drive(Sub() input.ShowDialog(),
                      Sub(f)
                          Dim list As ListBox = Controls(f).OfType(Of ListBox)().Single()
                          ' A flags enum is entered by selecting several list items, and the
                          ' selections are combined with Or.
                          list.SelectedItems.Add(Sample.Math.Options.Fast)
                          list.SelectedItems.Add(Sample.Math.Options.Loud)
                          Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                      End Sub)
        Assert.Equal(CObj(Sample.Math.Options.Fast Or Sample.Math.Options.Loud), input.ReturnValue)

        input = New TestInputDisplay(New ParmInfo With {.Name = "t", .ParmType = GetType(Type)}, Nothing)
        Dim refused As Boolean
        Dialogs.Drive(Sub() input.ShowDialog(),
                      Sub(f)
                          Typed("No.Such.Type")(f)
                          ' An unknown type name must leave DialogResult as None, so the dialog
                          ' stays open for the second try.
                          refused = f.DialogResult = DialogResult.None
                          Typed("Sample.Math.Calculator")(f)
                      End Sub)
        Assert.True(refused)
        Assert.Same(GetType(Sample.Math.Calculator), input.ReturnValue)
    End Sub

    <Fact>
    Public Sub DecimalAndDateTimeAreTypedAsText()
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Later(System.DateTime,System.Decimal) System.DateTime")
        EditRow(_window.dgMethod, 0, Typed("2026-12-15"))
        EditRow(_window.dgMethod, 1, Typed("10"))
        Execute()
        ' The expected date is ten days after the typed date, which shows both the DateTime and
        ' the Decimal were converted from text.
        Assert.Equal(New Date(2026, 12, 25), CDate(_window.displayResults.SelectedObject))
    End Sub

    <Fact>
    Public Sub StringFromAFileOrItsNameAndThePreview()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "from a file")
        Dim input As New TestInputDisplay(New ParmInfo With {.Name = "s", .ParmType = GetType(String)}, Nothing)
        Dim previewed As Object = Nothing
        Dialogs.Drive(Sub() input.ShowDialog(),
                      Sub(f)
                          ' Choosing the contents option opens a file chooser, which the
                          ' ChooseFile handler answers with the temp file; butDisplayParm then
                          ' opens a viewer whose handler records what it shows.
                          Pick(f, "<Get from contents of a file...>")
                          Dialogs.Find(Of Button)(f, "butDisplayParm").PerformClick()
                          Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                      End Sub,
                      Dialogs.ChooseFile(file),
                      Sub(viewer)
                          previewed = Dialogs.Find(Of IxbeRix.Controls.ObjectDisplay)(viewer, "displayParms").SelectedObject
                          viewer.Close()
                      End Sub)
        Assert.Equal("from a file", previewed)
        Assert.Equal("from a file", input.ReturnValue)

        input = New TestInputDisplay(New ParmInfo With {.Name = "s", .ParmType = GetType(String)}, Nothing)
        ' The file-name option returns the chosen path itself rather than the file's contents.
        Dialogs.Drive(Sub() input.ShowDialog(), Picked("<Get from file name...>"), Dialogs.ChooseFile(file))
        Assert.Equal(file, input.ReturnValue)

        ' Contents picked earlier are picked again from the list, brackets and all.
        IO.File.WriteAllText(file, "see <b>")
        input = New TestInputDisplay(New ParmInfo With {.Name = "s", .ParmType = GetType(String)}, Nothing)
        Dialogs.Drive(Sub() input.ShowDialog(),
                      Sub(f)
                          Pick(f, "<Get from contents of a file...>")
                          ' Moving to <Null> and back proves that the loaded contents stay as an
                          ' item of the list, and the angle brackets do not make it an option
                          ' entry.
                          Pick(f, "<Null>")
                          Picked("see <b>")(f)
                      End Sub,
                      Dialogs.ChooseFile(file))
        Assert.Equal("see <b>", input.ReturnValue)

        ' A ParmViewer built with Nothing must still open and close.
        Using viewer As New ParmViewer(Nothing)
            Dialogs.Drive(Sub() viewer.ShowDialog(), Sub(f) f.Close())
        End Using
    End Sub

    <Fact>
    Public Sub MethodOfAGenericTypeTypesEachParameterByItsOwnTypeParameter()
        TesterTests.SelectMember(_window, "Sample.Math.Box`1", "Label(T,U) U")
        Dim types As String() = CType(_window.dgMethod.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Type"))).ToArray()
        ' Only one System.Type row is expected for the method's own type argument, while the
        ' parameter of the class's type parameter keeps T.
        Assert.Equal(New String() {"System.Type", "T", "U"}, types)
    End Sub

    Private Sub WaitForSelection(ByVal text As String)
        Dim until As Date = Now.AddSeconds(10)
        ' A late selection is given up to 10 seconds to arrive, with messages pumped between
        ' checks.
        While (_window.tvAsmView.SelectedNode Is Nothing OrElse _window.tvAsmView.SelectedNode.Text <> text) AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.Equal(text, _window.tvAsmView.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub OutputSavedToClipboardThenGotoAndPickFromTheClipboard()
        IxbeRix.ClipBoard.ObjectClipBoard.ClipObjects.Clear()
        tester._appSettings.SaveOutputToClipboard = True
        ' The setting is saved so that Execute sees it, and the Finally turns it off again so that
        ' other tests never copy their output to the clipboard.
        tester._appSettings.Save()
        Try
            TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
            Execute()
        Finally
            tester._appSettings.SaveOutputToClipboard = False
            tester._appSettings.Save()
        End Try
        Dim key As String = Assert.Single(IxbeRix.ClipBoard.ObjectClipBoard.ClipObjects.Keys.Cast(Of String)())
        ' The single key is the type and method name followed by the time in hh:mm:ss.
        Assert.Matches("^Sample\.Math\.Calculator\.Reset \(\d\d:\d\d:\d\d\)$", key)

        ' Goto on the results display must select the type's node in the tree.
        Dialogs.Find(Of ToolStrip)(_window.displayResults, "tsDisplay").Items("tsbGoto").PerformClick()
        WaitForSelection("Sample.Math.Calculator")

        ' Selecting the method again moves the tree off the type's node, so the Goto from the
        ' clipboard viewer has something to change.
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
        Dialogs.Drive(Sub() _window.tsbViewClipboard.PerformClick(),
                      Sub(f) Dialogs.Find(Of ToolStrip)(f, "tsDisplay").Items("tsbGoto").PerformClick())
        WaitForSelection("Sample.Math.Calculator")

        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
        Dialogs.Drive(Sub() _window.tsbViewClipboard.PerformClick(), Sub(f) Dialogs.Find(Of Button)(f, "btnTest").PerformClick())
        Assert.Equal("Sample.Math.Calculator", _window.tvAsmView.SelectedNode.Text)
        ' Picking the entry must both select the type and show the very clipboard object in the
        ' results.
        Assert.Same(IxbeRix.ClipBoard.ObjectClipBoard.GetObject(key), _window.displayResults.SelectedObject)
    End Sub

    ''' <summary>Types a query as the keyboard does: the text, then the key press of its last character.</summary>
    Private Shared Sub TypeQuery(ByVal query As XPathQuery, ByVal text As String)
        query.txtQuery.Text = text
        ' OnKeyPress is protected, so it is invoked with the text's last character; an empty text
        ' would make Last throw.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(query.txtQuery, New Object() {New KeyPressEventArgs(text.Last())})
    End Sub

    <Fact>
    Public Sub XPathQueryLoadsAFileQueriesItAndViewsTheXml()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "<a><b>1</b><b>2</b></a>")
        Dim shown As String = Nothing
        Using query As New XPathQuery(GetType(Xml.XmlNodeList))
            Dialogs.Drive(Sub() query.ShowDialog(),
                          Sub(f)
                              ' Browse is answered by the ChooseFile handler, and XML view opens a
                              ' viewer that the last handler closes.
                              query.butBrowse.PerformClick()
                              query.butXmlView.PerformClick()
                              TypeQuery(query, "//b")
                              query.butGo.PerformClick()
                              ' Only the visible text box of the object display holds the shown
                              ' query result.
                              shown = Controls(query.od).OfType(Of TextBox)().Single(Function(t) t.Visible).Text
                              query.butOk.PerformClick()
                          End Sub,
                          Dialogs.ChooseFile(file),
                          Sub(viewer) viewer.Close())
            ' "//b" matches both b elements, and the loaded file text fills txtSource.
            Assert.Equal(2, CType(query.ReturnObject, Xml.XmlNodeList).Count)
            Assert.Equal("<a><b>1</b><b>2</b></a>", query.txtSource.Text)
        End Using
        Assert.Contains("<b>2</b>", shown)

        Dim okWithNoMatch As Boolean = True
        Using query As New XPathQuery(GetType(Xml.XmlNode))
            Dialogs.Drive(Sub() query.ShowDialog(),
                          Sub(f)
                              query.butBrowse.PerformClick()
                              TypeQuery(query, "//b")
                              query.butGo.PerformClick()
                              ' "//c" matches nothing, so Ok is expected to be disabled; the value
                              ' starts as True so the assert shows the button really was off.
                              TypeQuery(query, "//c")
                              query.butGo.PerformClick()
                              okWithNoMatch = query.butOk.Enabled
                              query.butCancel.PerformClick()
                          End Sub,
                          Dialogs.ChooseFile(file))
        End Using
        Assert.False(okWithNoMatch)
    End Sub
End Class
