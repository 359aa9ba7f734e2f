Public Class ObjectClipBoard

    Public Shared ClipObjects As New Hashtable

    Private Shared _gotoObject As Object = Nothing



    ''' <summary>
    ''' Returns Nothing for an unknown id, since the Hashtable indexer does not throw.
    ''' </summary>
    Public Shared Function GetObject(ByVal id As String) As Object

        Return ClipObjects(id)

    End Function

    Public Shared Sub RemoveObject(ByVal id As String)
        ClipObjects.Remove(id)
    End Sub

    ''' <summary>
    ''' An object already stored under any name is silently skipped, even with a new id. A new
    ''' id must be unused, since Hashtable.Add throws on a duplicate key.
    ''' </summary>
    Public Shared Sub SaveObject(ByVal id As String, ByVal objectToSave As Object)

        'dont save another here that is already there
        If Not IsOnClipBoard(objectToSave) Then

            ClipObjects.Add(id, objectToSave)
        End If
    End Sub

    ''' <summary>
    ''' Equals is called on thisObject, so it must not be Nothing. Every entry is scanned on
    ''' each call.
    ''' </summary>
    Public Shared Function IsOnClipBoard(ByVal thisObject As Object) As Boolean
        ' loop thru the array list and see if this object is already here

        Dim de As DictionaryEntry
        Dim enumerator As IDictionaryEnumerator = ClipObjects.GetEnumerator
        Do While enumerator.MoveNext
            de = enumerator.Current

            If thisObject.Equals(de.Value) Then
                Return True
            End If
        Loop

        Return False
    End Function

    Public Shared Function Contains(ByVal id As String) As Boolean
        Return ClipObjects.Contains(id)
    End Function

    Public Shared Sub SaveToClipBoardDialog(ByVal objToSave As Object)
        ' prompt them for a name.. incase they already have one - allow them to edit it
        Dim save As New ClipBoardSaveForm
        ' The suggested name is the full type name, which the user may edit.
        save.ObjectName = objToSave.GetType.ToString
        save.StartPosition = FormStartPosition.CenterParent

        save.ShowDialog()
        If save.DialogResult = DialogResult.OK Then
            ' Removing the old entry first lets an existing name be reused without Add
            ' throwing.
            If Contains(save.ObjectName) Then
                ObjectClipBoard.RemoveObject(save.ObjectName)
            End If
            ObjectClipBoard.SaveObject(save.ObjectName, objToSave)
        End If
        save.Close()
    End Sub

    ' displays a form and returns the selected object
    Public Shared Function GetFromClipBoardDialog() As Object
        Dim clipBoard As New ClipBoardForm
        Dim mySelectedObject As Object = Nothing

        If clipBoard.ShowDialog() = DialogResult.OK Then
            If Not IsNothing(clipBoard.SelectedObject) Then
                ' copy the selected object out

                mySelectedObject = clipBoard.SelectedObject

            End If
        End If

        clipBoard.Close()

        Return mySelectedObject

    End Function

    ' displays a form and returns the selected object
    Public Shared Function ViewClipBoardDialog() As Object
        Dim clipBoard As New ClipBoardForm
        Dim mySelectedObject As Object = Nothing
        clipBoard.Managed = True                   ' allows to manage it or view it only
        ' In managed mode, Yes marks a selection, not OK. Any other result returns Nothing.
        If clipBoard.ShowDialog() = DialogResult.Yes Then
            mySelectedObject = clipBoard.SelectedObject
        End If

        clipBoard.Close()

        Return mySelectedObject

    End Function

End Class
