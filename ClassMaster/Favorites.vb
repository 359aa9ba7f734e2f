''' <summary>
''' Shows saved favorites in a sortable list and returns the one the user picks, or removes entries
''' from them. The caller sets Items to a SortedList whose values are backslash-separated strings
''' before the form loads. Load turns each value into a row and stores the entry's position in the
''' SortedList as the row's Name. The Go To button and double-click use that position to look up the
''' value and hand back all but its last segment through SelectedFavorite. Remove keeps the row
''' positions in step with the SortedList. Window placement and sort state are restored from the
''' settings object on load and written back on close.
''' </summary>
Public Class Favorites
    Private _items As SortedList = Nothing
    Private _selectedFav As String = String.Empty
    Private _sortOrder As SortOrder
    Private _sortColumn As Integer = 0
    ''' <summary>
    ''' Read once when the form is created; if it is Nothing, window and sort state are neither
    ''' restored nor saved.
    ''' </summary>
    Private _appSettings As UserAppSettings = tester._appSettings


    Public Property Items As SortedList
        Get
            Return _items
        End Get
        Set(ByVal value As SortedList)
            _items = value
        End Set
    End Property

    Public ReadOnly Property SelectedFavorite As String
        Get
            Return _selectedFav
        End Get
    End Property

    Private Sub lsvFavs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvFavs.ColumnClick
        ' A new column always starts ascending, and a repeat click on the same column flips the
        ' direction. For example, clicking column 1 twice gives Ascending, then Descending.
        If e.Column <> _sortColumn Then
            ' Set the sort column to the new column.
            _sortColumn = e.Column
            ' Set the sort order to ascending by default.
            lsvFavs.Sorting = Windows.Forms.SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If lsvFavs.Sorting = Windows.Forms.SortOrder.Ascending Then
                lsvFavs.Sorting = Windows.Forms.SortOrder.Descending
            Else
                lsvFavs.Sorting = Windows.Forms.SortOrder.Ascending
            End If
        End If
        ' Call the sort method to manually sort.
        lsvFavs.ListViewItemSorter = New ListViewItemComparer(e.Column, lsvFavs.Sorting)
        ' A new comparer is built on each click because it keeps the column and direction fixed
        ' from when it was made.
        lsvFavs.Sort()
    End Sub

    Private Sub lsvFavs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvFavs.DoubleClick
        If lsvFavs.SelectedItems.Count = 1 Then
            ' Name holds the row's index into _items, set in Load, not its display position, so it
            ' stays valid after the list is sorted.
            Dim position As Integer = Integer.Parse(lsvFavs.SelectedItems(0).Name)
            Dim qualifiedString As String = _items.GetByIndex(position)
            Dim splitName As String() = qualifiedString.Split(New Char() {"\"c})
            ' Drops the last backslash segment, so "A\System.IO.File\Run\Icon" gives
            ' "A\System.IO.File\Run".
            _selectedFav = String.Join("\", splitName, 0, splitName.Length - 1)
            DialogResult = Windows.Forms.DialogResult.OK
            ' Hiding instead of closing keeps the instance alive, so the caller can read
            ' SelectedFavorite after the dialog returns.
            Me.Hide()
        End If
    End Sub

    Private Sub lsvFavs_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lsvFavs.ItemSelectionChanged
        ' Both buttons are enabled for any selection, but their handlers act only when exactly one
        ' row is selected.
        btnRemove.Enabled = lsvFavs.SelectedItems.Count > 0
        btnGoto.Enabled = lsvFavs.SelectedItems.Count > 0
    End Sub

    Private Sub btnGoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoto.Click
        If lsvFavs.SelectedItems.Count = 1 Then
            Dim position As Integer = Integer.Parse(lsvFavs.SelectedItems(0).Name)
            Dim qualifiedString As String = _items.GetByIndex(position)
            Dim splitName As String() = qualifiedString.Split(New Char() {"\"c})
            _selectedFav = String.Join("\", splitName, 0, splitName.Length - 1)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If lsvFavs.SelectedItems.Count = 1 Then
            Dim removedIndex As Integer = Integer.Parse(lsvFavs.SelectedItems(0).Name)
            ' SortedList.RemoveAt moves every later entry down by one index.
            _items.RemoveAt(removedIndex)
            ' The row is removed by its display position, which can differ from its Name once the
            ' list is sorted.
            lsvFavs.Items.RemoveAt(lsvFavs.SelectedIndices(0))
            For Each remaining As ListViewItem In lsvFavs.Items
                Dim itemIndex As Integer = Integer.Parse(remaining.Name)
                ' Renumbers to match the shift in _items. For example, removing index 2 from rows
                ' 0 to 4 renames rows 3 and 4 to 2 and 3.
                If itemIndex > removedIndex Then remaining.Name = (itemIndex - 1).ToString
            Next
        End If
    End Sub

    Private Sub Favorites_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'save the state of the dialog here
        Dim s As New Screen
        If _appSettings IsNot Nothing Then
            With s
                .Name = "favwindow"
                ' Sizes and coordinates are stored as strings and parsed back in
                ' SetFavoritesWindow.
                .Height = Me.Height.ToString
                .width = Me.Width.ToString
                .Xpos = Me.Location.X.ToString
                .Ypos = Me.Location.Y.ToString
                .Maximized = (Me.WindowState = FormWindowState.Maximized)
            End With
            _appSettings.FavsWindow = s
            _appSettings.FavsSortColumn = _sortColumn
            ' The SortOrder is stored as its numeric value, which SetFavoritesSorting range-checks
            ' on load.
            _appSettings.FavsSortDirection = lsvFavs.Sorting
        End If
    End Sub

    Private Sub Favorites_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'set up for listview
        lsvFavs.SmallImageList = TypeImageList1.TypeImages
        lsvFavs.View = View.Details
        'get the sort order settings
        SetFavoritesWindow()
        If _items IsNot Nothing Then
            Dim item As System.Collections.DictionaryEntry
            Dim lvi As ListViewItem
            Dim namespaceName As String
            Dim endPos As Integer
            Dim splitStrings As String()
            Dim subItemsText As String()
            Dim typename As String
            ' Nothing gives an Integer 0, so the first row is named "0". It matches GetByIndex
            ' because the SortedList is enumerated in index order.
            Dim key As Integer = Nothing
            For Each item In _items
                ' Each value needs at least three segments. Segment 2 is the row text, segment 1
                ' is the qualified type name, and the last segment is the image key.
                splitStrings = item.Value.Split("\")
                ' The last dot splits segment 1 into namespace and type. For example,
                ' "System.IO.File" gives "System.IO" and "File"; with no dot the namespace is empty.
                endPos = splitStrings(1).LastIndexOf(".")
                namespaceName = If(endPos > -1, splitStrings(1).Substring(0, endPos), String.Empty)
                ' With no dot, endPos is -1, so the whole segment becomes the type name.
                typename = splitStrings(1).Substring(endPos + 1, splitStrings(1).Length - (endPos + 1))
                subItemsText = New String() {splitStrings(2).Trim, typename, namespaceName}
                lvi = New ListViewItem( _
                    subItemsText, _
                    splitStrings(splitStrings.Length - 1).Trim)
                lvi.Name = key.ToString
                key += 1
                lsvFavs.Items.Add(lvi)
            Next
            'restore sort of columns if desired
            SetFavoritesSorting()
        End If
    End Sub

    Private Sub SetFavoritesWindow()
        Dim s As Screen
        ' When the window was maximized, only the state is restored, and the saved location is
        ' still applied. A parse error is swallowed, and any steps done before it stay in effect.
        If _appSettings IsNot Nothing AndAlso _appSettings.FavsWindow IsNot Nothing Then
            Try
                s = _appSettings.FavsWindow
                If s.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.Width = Integer.Parse(s.width)
                    Me.Height = Integer.Parse(s.Height)
                End If
                Me.Location = New Point(Integer.Parse(s.Xpos), Integer.Parse(s.Ypos))
            Catch ex As Exception
            End Try
        End If
    End Sub


    Private Sub SetFavoritesSorting()
        ' SortOrder values 0 to 2 are None, Ascending and Descending, so any other stored number
        ' is ignored.
        If _appSettings IsNot Nothing AndAlso _appSettings.FavsSortColumn > -1 And (_appSettings.FavsSortDirection > -1 And _appSettings.FavsSortDirection < 3) Then
            lsvFavs.Sorting = _appSettings.FavsSortDirection
            lsvFavs.ListViewItemSorter = New ListViewItemComparer(_appSettings.FavsSortColumn, lsvFavs.Sorting)
            lsvFavs.Sort()
            ' Keeps _sortColumn in step so that the next click on the restored column toggles its
            ' direction.
            _sortColumn = _appSettings.FavsSortColumn
        End If
    End Sub


    ''' <summary>
    ''' This class is an implementation of the 'IComparer' interface.
    ''' </summary>
    Friend Class ListViewItemComparer
        Implements IComparer
        Private col As Integer = -1
        Private sortOrder As SortOrder

        Friend Sub New()
            ' sortOrder stays at its default of None, which compares ascending.
            col = 0
        End Sub

        Friend Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            sortOrder = order
        End Sub

        Friend Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = -1
            ' Compares the text of the chosen sub-item, where column 0 is the row's own text.
            ' "Alpha" against "Beta" gives a negative value, and the sign is reversed for
            ' Descending.
            returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            If sortOrder = SortOrder.Descending Then
                returnVal = returnVal * -1
            End If
            Return returnVal
        End Function
    End Class

End Class
