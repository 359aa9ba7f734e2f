' Builds a modal dialog that collects one method argument for a test run, choosing the input
' controls from the parameter's type. The constructor normalises the starting value, and Load
' registers the form with the editor service and calls LoadAndDisplay, which fills lblContainer
' with a list box, a text box or an action combo box. Combo actions run through ProcessDialog, and
' their ActionResult is applied by ProcessDialogResults and kept in _createdItems for replay. On
' OK, the controls in lblContainer go to TestInputDisplayProcess, whose converted value is exposed
' through ReturnValue.
Imports System
Imports System.Reflection
Imports System.Data
Imports System.Windows.Forms
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports ClassMaster.Runtime
Imports ClassMaster.Services
Imports IxbeRix.TypeServices
Imports IxbeRix.Controls
Imports IxbeRix.Utilities

Public Class TestInputDisplay
    Inherits System.Windows.Forms.Form

    Friend WithEvents _butBrowse As System.Windows.Forms.Button
    Friend WithEvents _butDisplayParm As System.Windows.Forms.Button
    Friend WithEvents _butClipBoard As Button
    Friend WithEvents _txtInput As TextBox
    Friend WithEvents _comboAction As ComboBox
    Friend _txtSource As TextBox
    Friend _chkBox As CheckBox
    Friend _dgInput As System.Windows.Forms.DataGrid
    Private WithEvents _parmViewer As ParmViewer
    Private _tip As TestInputDisplayProcess
    ''' <summary>
    ''' Maps each result's description text, as added to the combo box, to its ActionResult, so
    ''' choosing that text again replays the stored result instead of reopening a dialog.
    ''' </summary>
    Private _createdItems As New Hashtable

    Private _param As ParmInfo
    Private _paramType As Type
    Private _paramVal As Object

    ''' <summary>
    ''' Hidden label whose Tag (or Text, in the browse and clipboard handlers) carries the kind of
    ''' input chosen, such as "OBJECT", "CLIPBOARD" or "SCRIPT"; it sits in lblContainer alongside
    ''' the visible controls.
    ''' </summary>
    Private _lblInputType As Label
    ''' <summary>
    ''' The object currently behind the combo box, shown by the preview button; ProcessDialog
    ''' returns it unchanged when no action replaces it.
    ''' </summary>
    Private _displayParameter As Object
    Private _returnDesc As String
    Private _returnValue As Object
    Private _editorService As ITypeEditorService

#Region "Enums"
    Private Enum BrowseOption
        LoadFromFile
        LoadFromScript
    End Enum
#End Region

    Public Sub New(ByVal param As ParmInfo, ByVal paramVal As Object)
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        ' When the parameter cannot take a String, an empty or Nothing string value becomes
        ' Nothing, so a blank entry reads as "no value". When it can take a String, the value is
        ' kept as given, empty text included.
        _param = param
        'MUST CHECK FOR STRING as string is a NULLABLE! and a Class so can be NOTHING!!!
        If param.ParmType.IsAssignableFrom(GetType(String)) = False Then
            If Not IsNothing(paramVal) AndAlso paramVal.GetType.IsAssignableFrom(GetType(String)) AndAlso String.IsNullOrEmpty(CType(paramVal, String)) Then
                _paramVal = Nothing
            Else
                _paramVal = paramVal
            End If
        Else
            _paramVal = paramVal
        End If

        If IsNothing(_paramVal) = False Then    'strings can be nothing, arrays on the other hand can be nothing
            ' A DBNull value is also turned into Nothing, so the Create methods see only real
            ' values or Nothing.
            If _paramVal Is DBNull.Value Then
                _paramVal = Nothing
            End If
        End If
    End Sub

#Region " Public Properties "
    Public ReadOnly Property ReturnDesc() As String
        Get
            Return _returnDesc
        End Get
    End Property
    Public ReadOnly Property ReturnValue() As Object
        Get
            Return _returnValue
        End Get
    End Property
#End Region

#Region " Form Events "
    Protected Sub TestInputDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmRuntime As ClassMasterRuntime = New ClassMasterRuntime

        ' The editor service comes from a fresh ClassMasterRuntime, and the form registers itself
        ' with it; FormClosed undoes this registration.
        If IsNothing(_editorService) Then
            _editorService = CType(cmRuntime.GetService(GetType(ITypeEditorService)), ITypeEditorService)
            _editorService.AddOpenEditor(Me)
        End If

        ' _paramType must be set before LoadAndDisplay, because the dispatch and every Create
        ' method read it.
        _paramType = _param.ParmType
        LoadAndDisplay()
    End Sub
    Private Sub TestInputDisplay_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not IsNothing(_editorService) Then
            _editorService.RemoveOpenEditor()
        End If
    End Sub

    Protected Sub LoadAndDisplay()
        Me.Text = "Method name: " & _param.MemberName
        lblInputName.Text = "Input name: " & _param.Name
        If _param.IsGeneric Then
            lblTypeName.Text = "Generic input type: " & _paramType.Name & " (" & _paramType.Name & ")"
        Else
            lblTypeName.Text = "Input type: " & _paramType.Name & " (" & _paramType.Name & ")"
        End If

        ' The order of tests matters. Enums and primitives are value types too, so they must be
        ' matched before the final IsClass/IsValueType test. A type that matches no branch gets no
        ' input control.
        If _paramType.IsEnum Then
            CreateEnumListBox()
            Exit Sub
        ElseIf _paramType.IsPrimitive Or _paramType Is GetType(Decimal) Or _paramType Is GetType(DateTime) Then
            CreateInput()
            Exit Sub
        ElseIf _paramType Is GetType(String) Then
            CreateBrowseOnly()
            Exit Sub
        ElseIf _paramType Is GetType(XmlNodeList) Then
            CreateBrowseOnly()
            Exit Sub
        ElseIf _paramType.FullName = GetType(XmlNode).FullName Then
            CreateBrowseOnly()
            Exit Sub
        ElseIf _paramType.IsInterface Then
            CreateBrowseOnly()
            Exit Sub
        ElseIf _paramType.IsClass Or _paramType.IsValueType Then
            CreateBrowseOnly()
            Exit Sub
        End If

    End Sub

    Private Function ProcessDialog(ByVal dialogType As String) As ActionResult
        Dim d As New OpenFileDialog
        Dim dr As New ActionResult

        ' The defaults return the current display object as an "OBJECT" result. A cancelled dialog
        ' or an unmatched action string therefore leaves the value as it was.
        dr.actionType = "OBJECT"
        dr.returnObject = _displayParameter
        If Not IsNothing(_displayParameter) Then
            dr.returnDescription = _displayParameter.GetType.FullName
        Else
            dr.returnDescription = "Null"
        End If

        Select Case dialogType
            Case "New"
                Dim ctors() As ConstructorInfo = Nothing
                Dim newobj As Object = Nothing
                Dim ctor As ConstructorInfo = Nothing
                Dim errMsg As String = String.Empty
                ' Only a parameterless constructor is used. If none is found, or the invoke
                ' throws, the user sees a message and the default result is returned.
                ctors = _paramType.GetConstructors
                Try
                    If Not IsNothing(ctors) Then
                        'walk the ctors to find a "bare" one
                        For Each ctor In ctors
                            If ctor.GetParameters.Length = 0 Then
                                newobj = ctor.Invoke(Nothing)
                                dr.actionType = "OBJECT"
                                dr.returnDescription = newobj.GetType.ToString
                                dr.returnObject = newobj

                            End If
                        Next
                        'if we did not make a new one then no bare ctor
                        If IsNothing(newobj) Then
                            errMsg = "Unable to create a new " & _paramType.ToString & " there is no parameterless constructor."
                        End If
                    Else
                        errMsg = "Unable to create a new " & _paramType.ToString & " there is no parameterless constructor."
                    End If
                Catch ex As Exception
                    errMsg = "Unable to create a new " & _paramType.ToString & " " & ex.Message & "."
                End Try

                'let the user know that something went wrong
                If errMsg.Length > 0 Then
                    MsgBox(errMsg)
                End If
            Case "Get from clipboard..."
                Dim cmRuntime As ClassMasterRuntime = New ClassMasterRuntime
                Dim clipBoardservice As IClipboardService = CType(cmRuntime.GetService(GetType(IClipboardService)), IClipboardService)
                Dim retObj As Object = clipBoardservice.GetFromClipboard
                ' A Nothing from the clipboard leaves the default result, so the current value is
                ' kept.
                If IsNothing(retObj) = False Then
                    dr.actionType = "CLIPBOARD"
                    dr.returnObject = retObj
                    dr.returnDescription = retObj.GetType.FullName
                End If
            Case "Get from saved test..."
                d.Title = "Load test script"
                d.Filter = "cds file (*.cds)|*.cds"

                d.FilterIndex = 2
                d.CheckFileExists = True
                d.RestoreDirectory = False
                If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' A "SCRIPT" result carries only the file name, and ProcessDialogResults
                    ' clears the display object for it, which disables the preview button.
                    dr.actionType = "SCRIPT"
                    dr.returnObject = d.FileName()
                    dr.returnDescription = d.FileName()
                End If
                d.Dispose()
            Case "Get from contents of a file..."
                d.Title = "Get from contents of a file"

                d.FilterIndex = 2
                d.CheckFileExists = True
                d.RestoreDirectory = False
                If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dr.actionType = "OBJECT"
                    dr.returnObject = IxbeRix.Utilities.FileHelper.GetFileData(d.FileName)
                    ' The description is the file data cast to String, so the combo box shows the
                    ' contents themselves.
                    dr.returnDescription = CType(dr.returnObject, String)
                End If
                d.Dispose()
            Case "Get from file name..."
                d.Title = "Get from file name"

                d.FilterIndex = 2
                d.CheckFileExists = True
                d.RestoreDirectory = False
                If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dr.actionType = "OBJECT"
                    dr.returnObject = d.FileName
                    dr.returnDescription = d.FileName
                End If
                d.Dispose()
            Case "Get from Xml and XPath..."
                Dim xpq As New XPathQuery(_paramType)
                If xpq.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dr.actionType = "OBJECT"
                    dr.returnObject = xpq.ReturnObject
                    dr.returnDescription = xpq.ReturnObject.GetType.ToString
                End If
                xpq.Dispose()
            ' The "<Null>" item and an empty action both give an explicit Nothing value described
            ' as "Null".
            Case "Null"
                dr.actionType = "OBJECT"
                dr.returnObject = Nothing
                dr.returnDescription = "Null"
            Case String.Empty
                dr.actionType = "OBJECT"
                dr.returnObject = Nothing
                dr.returnDescription = "Null"
        End Select
        ' Covers the branches that never showed the file dialog.
        d.Dispose()

        Return dr
    End Function
    ''' <summary>
    ''' The result of one combo action: a kind ("OBJECT", "CLIPBOARD" or "SCRIPT"), the value
    ''' itself, and the text shown for it in the combo box.
    ''' </summary>
    Friend Class ActionResult
        Friend actionType As String
        Friend returnObject As Object
        Friend returnDescription As String
    End Class
    Private Sub ProcessDialogResults(ByVal result As ActionResult)
        ' The combo's Tag is set before its Text because setting Text fires
        ' _comboAction_TextChanged, which copies the Tag into _displayParameter. The lines below
        ' then settle the final value.
        _lblInputType.Tag = result.actionType
        _comboAction.Tag = result.returnObject
        _comboAction.Text = result.returnDescription

        If result.actionType = "CLIPBOARD" Then
            ' A "CLIPBOARD" result with no object keeps the previous display object.
            If Not IsNothing(result.returnObject) Then
                _displayParameter = result.returnObject
            End If
        ElseIf result.actionType = "OBJECT" Then
            _displayParameter = result.returnObject
        Else
            _displayParameter = Nothing
        End If

        ' Recomputed here because TextChanged enables the button unconditionally.
        _butDisplayParm.Enabled = Not IsNothing(_displayParameter)
    End Sub

    Private Sub CreateEnumListBox()
        Dim idx As Integer
        Dim isFlags As Boolean
        Dim lb As New ListBox
        lb.Tag = "Enums"
        Dim enumFields() As FieldInfo = _paramType.GetFields()
        If _paramType.IsDefined(GetType(FlagsAttribute), False) Then
            lb.SelectionMode = SelectionMode.MultiSimple
            isFlags = True
        Else
            lb.SelectionMode = SelectionMode.One
            isFlags = False
        End If

        lb.DisplayMember = "Name"

        ' Starts at index 1, which skips the first field GetFields returns. For an enum this is
        ' normally the instance field holding the underlying value, while the named members are
        ' static fields whose values are read with GetValue.
        For i As Integer = 1 To enumFields.GetUpperBound(0)
            idx = lb.Items.Add(enumFields(i).GetValue(enumFields(i)))
            If _paramVal IsNot Nothing AndAlso _paramVal.GetType.IsValueType Then
                If isFlags Then
                    ' Late-bound bitwise test: each member that shares a bit with the value is
                    ' selected. For Read=1 and Write=2 with a value of 3, both are selected; a
                    ' member valued 0 is never selected.
                    If (_paramVal And enumFields(i).GetValue(enumFields(i))) Then
                        lb.SelectedIndex = idx
                    End If
                Else
                    If _paramVal = enumFields(i).GetValue(enumFields(i)) Then
                        lb.SelectedIndex = idx
                    End If
                End If
            End If
        Next i
        lb.Width = 300
        lblContainer.Controls.Add(lb)
    End Sub
    Private Sub CreateXMLSelect()
        Dim xmlSourceLabel As New Label
        Dim xmlQueryLabel As New Label

        _txtSource = New TextBox
        _txtInput = New TextBox
        _butBrowse = New Button
        _lblInputType = New Label

        xmlSourceLabel.Text = "Xml Source"
        xmlSourceLabel.Width = 250

        _txtInput.Width = 250
        _txtInput.Tag = "Input"
        _txtInput.ReadOnly = True
        ' Controls are stacked down the container, each placed at the previous control's Y plus
        ' its height plus 3 pixels.
        _txtInput.Location = New Point(0, xmlSourceLabel.Location.Y + (xmlSourceLabel.Height + 3))


        xmlQueryLabel.Text = "XPath Query"
        xmlQueryLabel.Width = 250
        xmlQueryLabel.Location = New Point(0, _txtInput.Location.Y + (_txtInput.Height + 3))

        _txtSource.Width = 250
        ' Tags such as "Input", "Xpath" and "InputType" label the controls within
        ' lblContainer.Controls, the collection handed to TestInputDisplayProcess on OK.
        _txtSource.Tag = "Xpath"
        _txtSource.Location = New Point(0, xmlQueryLabel.Location.Y + (xmlQueryLabel.Height + 3))

        _butBrowse.Text = "Browse..."
        _butBrowse.Location = New Point(_txtInput.Location.X + (_txtInput.Width + 3), _txtInput.Location.Y)

        With _lblInputType
            .Visible = False
            .Tag = "InputType"
        End With

        lblContainer.Controls.Add(xmlSourceLabel)
        lblContainer.Controls.Add(xmlQueryLabel)
        lblContainer.Controls.Add(_txtSource)
        lblContainer.Controls.Add(_txtInput)
        lblContainer.Controls.Add(_butBrowse)
        lblContainer.Controls.Add(_lblInputType)

    End Sub
    Private Sub CreateInputBrowse()
        _lblInputType = New Label

        With _lblInputType
            .Visible = False
            .Tag = "InputType"
        End With

        _txtInput = New TextBox
        _butBrowse = New Button

        _txtInput.Width = 250
        _txtInput.Tag = "Input"
        _txtInput.Focus()

        _butBrowse.Text = "Browse..."
        _butBrowse.Location = New Point(_txtInput.Width + 3, 0)

        _chkBox = New CheckBox
        _chkBox.Width = 250
        ' Tagged "Load" so the checkbox can be told apart in the container's control collection.
        _chkBox.Tag = "Load"
        _chkBox.Visible = True
        _chkBox.Location = New Point(0, _txtInput.Location.Y + (_txtInput.Height + 3))
        _chkBox.Text = "Load from file"


        If _paramVal IsNot Nothing Then
            _txtInput.Text = _paramVal
        End If

        lblContainer.Controls.Add(_txtInput)
        lblContainer.Controls.Add(_butBrowse)
        lblContainer.Controls.Add(_chkBox)
        lblContainer.Controls.Add(_lblInputType)

        _txtInput.Focus()
    End Sub
    Private Sub CreateBrowseOnly()
        _lblInputType = New Label
        _comboAction = New ComboBox
        _butDisplayParm = New Button

        With _comboAction
            .Width = 250
            .Tag = "Input"
            .DropDownStyle = ComboBoxStyle.DropDown
            ' The angle-bracket items are actions. _comboAction_SelectionChangeCommitted strips
            ' the brackets and passes the inner text to ProcessDialog.
            .Items.Add("<New>")
            .Items.Add("<Get from clipboard...>")
            .Items.Add("<Get from contents of a file...>")
            .Items.Add("<Get from file name...>")
            .Items.Add("<Get from Xml and XPath...>")
            .Items.Add("<Get from saved test...>")
            .Items.Add("<Null>")
        End With

        With _butDisplayParm
            .Enabled = False
            .Name = "butDisplayParm"
            .Width = 25
            .ImageList = imgLInputDisplay
            .ImageIndex = 1
            .ImageAlign = ContentAlignment.MiddleCenter
            .Location = New Point(_comboAction.Width + 3, 0)
        End With

        Dim tips As New ReDisplayableToolTip
        tips.SetToolTip(_butDisplayParm, "Preview parameter")

        If Not IsNothing(_paramVal) Then
            ' Value types and strings show their own text; any other object shows its type's full
            ' name. In every case the Tag holds the real value.
            If _paramVal.GetType.IsValueType Or GetType(String).IsAssignableFrom(_paramVal.GetType) Then
                _comboAction.Text = _paramVal.ToString
            Else
                _comboAction.Text = _paramVal.GetType.FullName
            End If
            _comboAction.Tag = _paramVal
        End If

        If Not IsNothing(_paramVal) Then
            _butDisplayParm.Enabled = True
        End If

        ' Assigned after the Text and Tag settings so that _displayParameter ends up as _paramVal,
        ' whatever the TextChanged handler set.
        _displayParameter = _paramVal
        With _lblInputType
            .Visible = False
            If Not IsNothing(_paramVal) Then
                ' Marks an initial value as an object input; with no value the kind is left empty
                ' until the user picks an action.
                .Tag = "OBJECT"
            Else
                .Tag = String.Empty
            End If
        End With

        lblContainer.Controls.Add(_comboAction)
        lblContainer.Controls.Add(_butDisplayParm)
        lblContainer.Controls.Add(_lblInputType)
    End Sub
    Private Sub CreateInput()
        _txtInput = New TextBox

        _txtInput.Width = 250
        _txtInput.Tag = "Input"
        If _paramVal IsNot Nothing Then
            ' The value is shown as text; converting it back to _paramType is left to
            ' TestInputDisplayProcess when OK is pressed.
            _txtInput.Text = _paramVal.ToString
        End If

        lblContainer.Controls.Add(_txtInput)
        _txtInput.Focus()

    End Sub
    Private Sub CreateInputArray()
        Dim inputTable As New DataTable("Inputs")
        Dim inputSet As New DataSet
        Dim dr As DataRow

        _dgInput = New DataGrid
        _butClipBoard = New Button
        _lblInputType = New Label

        inputTable.Columns.Add("Input", Type.GetType("System.Object"))

        ' Any array value fills one row per element of its first dimension, so {5, 7} gives two
        ' rows. An empty array gives GetUpperBound(0) = -1 and no rows, and a non-array value
        ' gives one DBNull row.
        If _paramVal IsNot Nothing AndAlso _paramVal.GetType.IsSubclassOf(GetType(Array)) Then

            For i As Integer = 0 To _paramVal.GetUpperBound(0)
                dr = inputTable.NewRow
                dr("Input") = _paramVal(i)
                inputTable.Rows.Add(dr)
            Next

        Else
            dr = inputTable.NewRow
            dr("Input") = DBNull.Value
            inputTable.Rows.Add(dr)
        End If

        ' Accepting changes makes the loaded rows the unchanged baseline, so only the user's edits
        ' appear as changes.
        inputTable.AcceptChanges()
        inputSet.Tables.Add(inputTable)

        _dgInput.Tag = "ArrayInputs"
        _dgInput.Width = 250
        _dgInput.Height = 275
        _dgInput.PreferredColumnWidth = 400
        _dgInput.SetDataBinding(inputSet, "Inputs")

        Dim tips As New ReDisplayableToolTip
        tips.SetToolTip(_butClipBoard, "Get from clipboard")
        With _butClipBoard
            .Name = "butClipBoard"
            .Width = 25
            .ImageList = imgLInputDisplay
            .ImageIndex = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Location = New Point(_dgInput.Width + 3, 0)
        End With

        With _lblInputType
            .Visible = False
            .Tag = "InputType"
        End With

        lblContainer.Controls.Add(_dgInput)
        lblContainer.Controls.Add(_butClipBoard)
        lblContainer.Controls.Add(_lblInputType)
        _dgInput.Focus()
    End Sub
#End Region

#Region " Buttons Events "
    Protected Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A new TestInputDisplayProcess is built on each click, so a failed attempt leaves nothing
        ' behind for the next one.
        _tip = New TestInputDisplayProcess

        Cursor.Current = Cursors.WaitCursor
        _tip.Load(lblContainer.Controls, _paramType)
        If _tip.InputValid = False Then
            MsgBox(String.Format("The data entered could not be converted to {0}", _paramType.ToString), MsgBoxStyle.Exclamation)
            Cursor.Current = Cursors.Default
            ' Clearing DialogResult keeps the dialog open so the user can correct the entry.
            Me.DialogResult = DialogResult.None
        Else
            ' Stored for the caller to read through ReturnValue after the dialog closes.
            _returnValue = _tip.GetReturnValue
            Cursor.Current = Cursors.Default
        End If
    End Sub
    Private Sub _butDisplayParm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _butDisplayParm.Click
        _parmViewer = New ParmViewer(_displayParameter)
        _parmViewer.Text = _displayParameter.GetType.FullName
        _parmViewer.ShowDialog()
        ' The viewer may return an edited object, which replaces the displayed one.
        _displayParameter = _parmViewer.EditedParm
        _parmViewer.Close()
        _parmViewer.Dispose()

        ' Tag is set before Text so that the TextChanged handler copies the edited object, not the
        ' old one.
        _comboAction.Tag = _displayParameter
        _comboAction.Text = _displayParameter.ToString
    End Sub
    Private Sub OnParmViewerGotoClick(ByVal sender As Object, ByVal e As GotoRequestEventArgs) Handles _parmViewer.GotoRequest

    End Sub
    Private Sub _butBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _butBrowse.Click
        Dim d As New OpenFileDialog
        If _paramType.IsClass And _paramType IsNot GetType(String) Then
            d.Title = "Load test script"
            d.Filter = "All files (*.*)|*.*"
        Else
            d.Title = "Load file data"
            d.Filter = "All files (*.*)|*.*"
        End If

        d.FilterIndex = 2
        d.CheckFileExists = True
        d.RestoreDirectory = False
        ' Only a confirmed file choice changes the input; the label's Text marks it as a script
        ' file.
        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            _txtInput.Text = d.FileName()
            _lblInputType.Text = "SCRIPT"
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub _butClipBoard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _butClipBoard.Click
        Dim cmRuntime As New ClassMasterRuntime
        Dim clipBoardService As IClipboardService = CType(cmRuntime.GetService(GetType(IClipboardService)), IClipboardService)
        ' The clipboard service hands back a key string. The key is kept in the button's Tag, and
        ' the object it names is fetched only to show its type name. A Nothing or empty key
        ' changes nothing.
        Dim key As String = CType(clipBoardService.GetFromClipboard, String)

        If Not String.IsNullOrEmpty(key) Then
            _lblInputType.Text = "OBJECT"
            _butClipBoard.Tag = key
            If _txtInput IsNot Nothing Then
                _txtInput.Text = clipBoardService.GetObject(key).GetType.FullName
            End If
        End If
    End Sub
    Private Sub _comboAction_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _comboAction.TextChanged
        ' Runs only when the preview button exists, that is, once CreateBrowseOnly has built the
        ' combo box and button.
        If Not IsNothing(_butDisplayParm) Then
            _displayParameter = _comboAction.Tag
            _butDisplayParm.Enabled = True
        End If
    End Sub
    Private Sub _comboAction_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _comboAction.SelectionChangeCommitted
        Dim actionResult As ActionResult
        Dim openBracket As Int16 = 0
        Dim closeBracket As Int16 = 0
        Dim action As String = String.Empty

        openBracket = _comboAction.SelectedItem.ToString.IndexOf("<")
        closeBracket = _comboAction.SelectedItem.ToString.IndexOf(">")

        ' An earlier result is replayed below even when its text holds brackets, such as the
        ' XML contents of a file.
        If openBracket > -1 And closeBracket > -1 AndAlso Not _createdItems.Contains(_comboAction.SelectedItem.ToString) Then
            ' For "<New>", open is 0 and close is 4, so Substring(1, 3) gives "New".
            action = _comboAction.SelectedItem.ToString.Substring(openBracket + 1, closeBracket - openBracket - 1)
        End If

        If action.Length > 0 Then
            actionResult = ProcessDialog(action)
            'reset the combobox
            _comboAction.SelectedIndex = -1
            ProcessDialogResults(actionResult)
            'do we have to clean up the current field?
            If _createdItems.Contains(actionResult.returnDescription) Then
                _createdItems.Remove(actionResult.returnDescription)
            End If
            'add it to the collection...
            _createdItems.Add(actionResult.returnDescription, actionResult)
            'only add it to the combobox if needed
            If _comboAction.Items.Contains(actionResult.returnDescription) = False Then
                _comboAction.Items.Add(actionResult.returnDescription)
            End If
            'reset the displayed text
            _comboAction.Text = actionResult.returnDescription
        Else
            ' A plain item without brackets is replayed only if it is a stored result; other typed
            ' text is left to TextUpdate.
            If _createdItems.Contains(_comboAction.SelectedItem.ToString) Then
                actionResult = CType(_createdItems.Item(_comboAction.SelectedItem.ToString), ActionResult)
                _comboAction.SelectedIndex = -1
                ProcessDialogResults(actionResult)
            End If
        End If
    End Sub
    Private Sub _comboAction_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles _comboAction.TextUpdate
        ' Typing marks the input as an object and uses the typed string itself as the value, which
        ' TextChanged then copies into _displayParameter.
        _lblInputType.Tag = "OBJECT"
        _comboAction.Tag = _comboAction.Text
    End Sub
#End Region


End Class
