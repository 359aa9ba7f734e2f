Imports ClassMaster.Runtime
Imports ClassMaster.Services
Imports IxbeRix.ClipBoard

''' <summary>The object clipboard through the runtime's IClipboardService, as the program calls it.</summary>
Public Class ClipboardTests
    Private ReadOnly _clip As IClipboardService

    Public Sub New()
        ' ObjectClipBoard.ClipObjects is reached through the class rather than an instance, so it
        ' outlives each test; clearing it first keeps entries saved by another test out of
        ' Contains, IsOnClipBoard and the viewer's grid.
        ObjectClipBoard.ClipObjects.Clear()
        ' The service is asked of a new ClassMasterRuntime for each test instance, and the cast
        ' fails at once if the runtime hands back something that is not an IClipboardService.
        _clip = CType(New ClassMasterRuntime().GetService(GetType(IClipboardService)), IClipboardService)
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        Dialogs.Find(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Display buttons are items of the "tsDisplay" tool strip, not child controls, so they are
    ''' looked up by item name instead of through Find(Of Button).
    ''' </summary>
    Private Shared Sub ClickDisplayButton(ByVal f As Form, ByVal name As String)
        Dialogs.Find(Of ToolStrip)(f, "tsDisplay").Items(name).PerformClick()
    End Sub

    ''' <summary>Makes a row of the viewer's grid current and clicks the grid, as a user's click on the row does.</summary>
    Private Shared Sub ClickRow(ByVal f As Form, ByVal row As Integer)
        Dim grid As DataGridView = Dialogs.Find(Of DataGridView)(f, "dgObjects")
        ' With a row of -1 the current cell is left as it is, so the click lands on whatever row
        ' is already current.
        If row > -1 Then grid.CurrentCell = grid(0, row)
        ' OnClick is protected, so it is called by reflection to raise the grid's Click without a
        ' real mouse event.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SaveFindAndRemoveByName()
        Dim item As New ArrayList From {1}
        _clip.SaveObject("one", item)
        ' The same list is saved a second time under another name; the asserts below expect that
        ' second save to be dropped, because the object is already on the clipboard.
        _clip.SaveObject("again", item)
        Assert.True(_clip.Contains("one"))
        Assert.False(_clip.Contains("again"))
        Assert.True(_clip.IsOnClipBoard(item))
        Assert.Same(item, _clip.GetObject("one"))
        _clip.RemoveObject("one")
        Assert.False(_clip.Contains("one"))
        Assert.Null(_clip.GetObject("one"))
    End Sub

    <Fact>
    Public Sub SaveDialogUsesSuggestedOrEditedNameAndCancelSavesNothing()
        ' Accepting the suggested name with Ok stores a Version under its type's full name,
        ' "System.Version".
        Dialogs.Drive(Sub() _clip.SaveToClipboard(New Version(1, 2)), Sub(f) Click(f, "btnOk"))
        Assert.True(_clip.Contains("System.Version"))

        Dialogs.Drive(Sub() _clip.SaveToClipboard("text"),
                      Sub(f)
                          Dialogs.Find(Of TextBox)(f, "txtObjectName").Text = "my text"
                          Click(f, "btnOk")
                      End Sub)
        Assert.Equal("text", _clip.GetObject("my text"))

        ' Cancel must save nothing, so the boxed 42 is not found on the clipboard afterwards.
        Dialogs.Drive(Sub() _clip.SaveToClipboard(42), Sub(f) Click(f, "btnCancel"))
        Assert.False(_clip.IsOnClipBoard(42))
    End Sub

    <Fact>
    Public Sub ManagedViewerDeletesOnOkAndKeepsOnCancel()
        _clip.SaveObject("first", "a")
        Dialogs.Drive(Sub() _clip.ViewClipboard(),
                      Sub(f)
                          ClickDisplayButton(f, "tsbDelete")
                          ' Clicking the grid without moving the current row comes between Delete
                          ' and Cancel, and Cancel must still keep "first".
                          ClickRow(f, -1)
                          Click(f, "btnCancel")
                      End Sub)
        Assert.True(_clip.Contains("first"))

        ' Starting from a non-null value lets Assert.Null show that ViewClipboard really returned
        ' Nothing once its only entry was deleted and Ok was pressed.
        Dim picked As Object = "unset"
        Dialogs.Drive(Sub() picked = _clip.ViewClipboard(),
                      Sub(f)
                          ClickDisplayButton(f, "tsbDelete")
                          Click(f, "btnOk")
                      End Sub)
        Assert.False(_clip.Contains("first"))
        Assert.Null(picked)
    End Sub

    <Fact>
    Public Sub PickingAnEntryReturnsThatObject()
        Dim item As New Version(3, 4)
        _clip.SaveObject("version", item)
        Dim picked As Object = Nothing
        ' btnTest picks the current entry and must return the very object that was saved, not a
        ' copy.
        Dialogs.Drive(Sub() picked = _clip.ViewClipboard(), Sub(f) Click(f, "btnTest"))
        Assert.Same(item, picked)

        picked = Nothing
        Dialogs.Drive(Sub() picked = _clip.GetFromClipboard(), Sub(f) Click(f, "btnOk"))
        Assert.Same(item, picked)
    End Sub

    <Fact>
    Public Sub ViewerFollowsTheGridsSortAndShowsNoByteArray()
        Dim bytes As Byte() = {1, 2}
        _clip.SaveObject("alpha", bytes)
        _clip.SaveObject("zeta", "z")
        Dim firstShown As String = Nothing
        Dim sortedFirst As String = Nothing
        Dim bytesShown As Object = "unset"
        Dim picked As Object = Nothing
        Dialogs.Drive(Sub() picked = _clip.ViewClipboard(),
                      Sub(f)
                          Dim grid As DataGridView = Dialogs.Find(Of DataGridView)(f, "dgObjects")
                          Dim table As DataTable = CType(grid.DataSource, DataTable)
                          ' Sorted so that the entry the table holds second comes first.
                          Dim second As String = CStr(table.Rows(1)(0))
                          ' The direction is chosen so that the table's second row comes first:
                          ' with "alpha" then "zeta", "zeta" compares greater, so Descending is
                          ' used and "zeta" heads the grid.
                          grid.Sort(grid.Columns(0), If(String.CompareOrdinal(second, CStr(table.Rows(0)(0))) < 0, ComponentModel.ListSortDirection.Ascending, ComponentModel.ListSortDirection.Descending))
                          sortedFirst = second
                          ClickRow(f, 0)
                          ' SelectedObjectKey must follow the grid's sorted order, so row 0 here
                          ' has to be the table's second entry.
                          firstShown = CType(f, IxbeRix.ClipBoard.ClipBoardForm).SelectedObjectKey
                          ClickRow(f, grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(0).Value) = "alpha").Index)
                          ' The byte array is expected not to be shown in pgObjView, so
                          ' SelectedObject stays Nothing.
                          bytesShown = Dialogs.Find(Of IxbeRix.Controls.ObjectDisplay)(f, "pgObjView").SelectedObject
                          Click(f, "btnTest")
                      End Sub)
        Assert.Equal(sortedFirst, firstShown)
        Assert.Null(bytesShown)
        Assert.Same(bytes, picked)
    End Sub
End Class
