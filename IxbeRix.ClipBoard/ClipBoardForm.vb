' Shows the objects held in ObjectClipBoard.ClipObjects in a grid, with the selected one in the
' property view, and lets the user mark entries for removal or pick one. On load the entries are
' copied into a DataTable whose changes are accepted, so every row starts Unchanged. Deleting only
' marks a row Deleted; OK then removes those keys from the clipboard, and Cancel rolls the marks
' back. PopulatePropGrid keeps SelectedObject and SelectedObjectKey in step with the grid's
' current row. ClipboardService forwards each IClipboardService call to the matching
' ObjectClipBoard member.
Imports IxbeRix.Controls
Imports ClassMaster.Runtime
Imports ClassMaster.Services

Public Class ClipBoardForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Both handlers work on the grid's DataTable, so they depend on the Load handler having
        ' bound it first.
        AddHandler pgObjView.GotoClick, AddressOf pgobjView_GotoClick
        AddHandler pgObjView.DeleteClick, AddressOf pgobjView_onDelete

    End Sub

#Region " Member Variables "

    ''' <summary>
    ''' Set by PopulatePropGrid and kept after the form closes, so a caller can read them once the
    ''' form has shut.
    ''' </summary>
    Private _selectedObject As Object
    Private _selectedObjectKey As String
    ''' <summary>
    ''' Set before the form is shown; Load reads it to decide whether the Test button appears.
    ''' </summary>
    Private _manage As Boolean
    Private _editorService As ITypeEditorService

#End Region

    Public Sub pgobjView_GotoClick(ByVal sender As Object, ByVal e As GotoRequestEventArgs)
        Dim runtime As New ClassMasterRuntime
        ' A new runtime is created on each click only to look up the editor service. All open
        ' editors are closed before the goto notification is sent, and then the form closes
        ' itself.
        Dim eService As ITypeEditorService = runtime.GetService(GetType(ITypeEditorService))
        eService.CloseAllOpenEditors()
        Notification.SendGotoRequest(e)
        Me.Close()
    End Sub

    Public Sub pgobjView_onDelete(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objectTable As System.Data.DataTable
        objectTable = CType(dgObjects.DataSource, System.Data.DataTable)
        If objectTable.Rows.Count > 0 AndAlso Not IsNothing(dgObjects.CurrentRow) Then
            'Create a dataview based on the primary data table, in the grid's sort order.
            Dim objView As New System.Data.DataView(objectTable, Nothing, objectTable.DefaultView.Sort, DataViewRowState.Unchanged)
            ' The view holds only Unchanged rows, so rows already marked Deleted drop out and the
            ' grid's current index lines up with the rows that remain. Delete on an Unchanged row
            ' marks it Deleted instead of removing it, which lets Cancel restore it.
            objView(dgObjects.CurrentRow.Index).Delete()
            Me.dgObjects.DataSource = objectTable
            Me.pgObjView.Clear()
            ' With every row marked Deleted the grid is empty, so the property view stays cleared.
            If dgObjects.RowCount > 0 Then
                PopulatePropGrid()
            End If


        End If
    End Sub

    Private Sub ObjClipBoard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOk.Visible = True
        btnCancel.Visible = True
        ' Test picks the selected object, which only the managed viewer returns.
        btnTest.Visible = _manage
        Dim dt As System.Data.DataTable = GetTableFromClipBoardHash()
        ' The Value column held the raw object only while the Type column was filled. Name lookup
        ' falls back to a case-insensitive match, so "value" finds it. AcceptChanges leaves every
        ' row Unchanged, which the Unchanged views in the delete handler and PopulatePropGrid rely
        ' on.
        dt.Columns.Remove("value")
        dt.AcceptChanges()

        Me.dgObjects.DataSource = dt
        Me.pgObjView.DisplayInternals = ClassMasterRuntime.DisplayInternals
        PopulatePropGrid()

    End Sub

#Region " Button Click Events "
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim ds As System.Data.DataTable = CType(Me.dgObjects.DataSource, System.Data.DataTable)
        ' Create New dataView
        Dim objView As New System.Data.DataView(ds, Nothing, Nothing, DataViewRowState.Deleted)

        ' Only rows marked Deleted appear in this view, and their column 0 key is read from each
        ' row's original version. Every such key is removed from the clipboard before
        ' AcceptChanges drops the rows for good.
        For i As Integer = 0 To objView.Count - 1
            ObjectClipBoard.RemoveObject(objView(i).Item(0).ToString)
        Next
        ds.AcceptChanges()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim ds As System.Data.DataTable = CType(Me.dgObjects.DataSource, System.Data.DataTable)
        ' Brings back the rows marked Deleted. Nothing has been removed from the clipboard yet, so
        ' it stays as it was.
        ds.RejectChanges()
        Me.Close()
    End Sub

#End Region

#Region " Data Grid Events "
    Private Sub dgObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgObjects.Click
        PopulatePropGrid()

    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property SelectedObject() As Object
        Get
            Return _selectedObject
        End Get
    End Property

    Public ReadOnly Property SelectedObjectKey() As String
        Get
            Return _selectedObjectKey
        End Get
    End Property

    Public Property Managed() As Boolean
        Get
            Return _manage
        End Get
        Set(ByVal Value As Boolean)
            _manage = Value
        End Set
    End Property
#End Region

#Region " Methods "
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        ' The table is left untouched. The caller reads SelectedObject and SelectedObjectKey,
        ' which were last set by PopulatePropGrid.
        Me.Close()
    End Sub


#End Region

#Region " Functions "

    Private Sub PopulatePropGrid()
        Dim objectTable As System.Data.DataTable = Nothing

        If Not IsNothing(dgObjects.DataSource) Then
            objectTable = CType(dgObjects.DataSource, System.Data.DataTable)
            ' Rows marked Deleted still count, so with every row deleted there is no current row.
            If objectTable.Rows.Count > 0 AndAlso Not IsNothing(dgObjects.CurrentRow) Then
                'Create a dataview based on the primary data table, in the grid's sort order.
                Dim objView As New System.Data.DataView(objectTable, Nothing, objectTable.DefaultView.Sort, DataViewRowState.Unchanged)
                ' Column 1 holds the type name.
                If Not objView(dgObjects.CurrentRow.Index).Item(1).ToString = "System.Byte[]" Then

                    ' Objects other than byte arrays go to the property view through GetObject,
                    ' and the selection is read back from the view.
                    pgObjView.SetObject(ObjectClipBoard.GetObject(objView(dgObjects.CurrentRow.Index).Item(0).ToString), True)
                    ' Set selected object and key
                    _selectedObject = pgObjView.SelectedObject
                    _selectedObjectKey = objView(dgObjects.CurrentRow.Index).Item(0).ToString
                Else
                    ' Byte arrays are not shown in the property view; their value is taken
                    ' straight from ClipObjects by key.
                    pgObjView.Clear()
                    _selectedObject = ObjectClipBoard.ClipObjects.Item(objView(dgObjects.CurrentRow.Index).Item(0).ToString)
                    _selectedObjectKey = objView(dgObjects.CurrentRow.Index).Item(0).ToString
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one row per clipboard entry. Source is the key, Type is the full name of the value's
    ''' runtime type (System.Byte[] for a byte array), and Value is the object itself. The rows are
    ''' accepted so that they start Unchanged.
    ''' </summary>
    Private Function GetTableFromClipBoardHash() As System.Data.DataTable
        Dim hashItem As Collections.DictionaryEntry
        Dim row As System.Data.DataRow
        Dim objectTable As New System.Data.DataTable
        objectTable.TableName = "Hash"
        Dim stringType As Type = Type.GetType("System.String")
        objectTable.Columns.Add("Source", stringType)
        objectTable.Columns.Add("Type", stringType)
        objectTable.Columns.Add("Value", stringType)


        For Each hashItem In ObjectClipBoard.ClipObjects
            row = objectTable.NewRow
            row("Source") = hashItem.Key
            row("Value") = hashItem.Value
            row("Type") = hashItem.Value.GetType.ToString
            objectTable.Rows.Add(row)
        Next
        objectTable.AcceptChanges()
        Return objectTable
    End Function

#End Region

End Class

#Region "Clipboard Service"
''' <summary>
''' Each member forwards to the shared member of ObjectClipBoard with the same role, so the service
''' holds no state of its own.
''' </summary>
Public Class ClipboardService
    Implements IClipboardService

    Public Function Contains(ByVal id As String) As Boolean Implements IClipboardService.Contains
        Return ObjectClipBoard.Contains(id)
    End Function

    Public Function GetFromClipboard() As Object Implements IClipboardService.GetFromClipboard
        Return ObjectClipBoard.GetFromClipBoardDialog
    End Function

    Public Function GetObject(ByVal id As String) As Object Implements IClipboardService.GetObject
        Return ObjectClipBoard.GetObject(id)
    End Function

    Public Function IsOnClipBoard(ByVal thisObject As Object) As Boolean Implements IClipboardService.IsOnClipBoard
        Return ObjectClipBoard.IsOnClipBoard(thisObject)
    End Function

    Public Sub RemoveObject(ByVal id As String) Implements IClipboardService.RemoveObject
        ObjectClipBoard.RemoveObject(id)
    End Sub

    Public Sub SaveObject(ByVal id As String, ByVal objectToSave As Object) Implements IClipboardService.SaveObject
        ObjectClipBoard.SaveObject(id, objectToSave)
    End Sub

    Public Sub SaveToClipboard(ByVal objectToSave As Object) Implements IClipboardService.SaveToClipboard
        ObjectClipBoard.SaveToClipBoardDialog(objectToSave)
    End Sub

    Public Function ViewClipboard() As Object Implements IClipboardService.ViewClipboard
        Return ObjectClipBoard.ViewClipBoardDialog
    End Function
End Class
#End Region
