' Binds a test script's constructor and method parameters to two DataGridViews so a user can view
' and edit the inputs, then saves or loads the script as a .cds file. The host must assign
' ConstructorGrid, MethodGrid and NodeSearcher before calling Load, Browse or the input editors,
' because the grid-building methods write straight to those grids. Each grid is backed by a
' DataTable with Name, Type and Input columns. The Input column (index 2) holds DBNull wherever
' the script stores Nothing. Edits reach the script only through SaveInputValues, which Save calls
' before writing the file.
Imports System.Reflection
Imports IxbeRix.TypeServices

Friend Class TestScriptDisplay
    ''' <summary>
    ''' Current script; every property and grid method reads or changes this instance, and Load and
    ''' Browse replace it with a new one.
    ''' </summary>
    Private _tstScript As New TestScript
    Private _dgConstructor As DataGridView
    Private _dgMethod As DataGridView
    Private _nodeSearcher As NodeSearcher

    ''' <summary>
    ''' Dialog last opened by SetMInput, kept in a field unlike the local dialog SetCInput uses.
    ''' </summary>
    Private WithEvents _tstInputDisplay As TestInputDisplay


    Public Sub New()
        _tstScript = New TestScript
    End Sub
    ''' <summary>
    ''' Builds a script with no constructor and refreshes only the method grid, so the constructor
    ''' grid keeps whatever it showed before.
    ''' </summary>
    Public Sub Load(ByVal objType As Type, ByVal member As MethodBase, ByVal scriptName As String)
        _tstScript = New TestScript(objType, member, Nothing, scriptName)
        GetMethodInputs()
    End Sub
    ''' <summary>
    ''' Records a constructor too, but still rebuilds only the method grid.
    ''' </summary>
    Public Sub Load(ByVal objType As Type, ByVal member As MethodBase, ByVal constructor As ConstructorInfo, ByVal scriptName As String)
        _tstScript = New TestScript(objType, member, constructor, scriptName)
        GetMethodInputs()
    End Sub
    Friend Property ReturnOutput() As Boolean
        Get
            Return _tstScript.ReturnOutput
        End Get
        Set(ByVal value As Boolean)
            _tstScript.ReturnOutput = value
        End Set
    End Property
    Friend WriteOnly Property TestType() As Object
        Set(ByVal value As Object)
            _tstScript.InputType = value
        End Set
    End Property
    Friend WriteOnly Property ConstructorGrid() As DataGridView
        Set(ByVal value As DataGridView)
            _dgConstructor = value
        End Set
    End Property
    Friend WriteOnly Property MethodGrid() As DataGridView
        Set(ByVal value As DataGridView)
            _dgMethod = value
        End Set
    End Property
    Friend WriteOnly Property NodeSearcher() As NodeSearcher
        Set(ByVal value As NodeSearcher)
            _nodeSearcher = value
        End Set
    End Property
    Friend ReadOnly Property Script() As TestScript
        Get
            Return _tstScript
        End Get
    End Property
    ''' <summary>
    ''' Stored constructor arguments are cleared first, so every row of the rebuilt grid reaches the
    ''' catch in GetConstructorInputs and shows an empty-string input instead of a value meant for
    ''' the previous constructor. Assigning Nothing leaves the grid as it was.
    ''' </summary>
    Friend WriteOnly Property Constructor() As ConstructorInfo
        Set(ByVal value As ConstructorInfo)
            _tstScript.InputConstructor = value

            If Not _tstScript.ConstrParameters Is Nothing Then
                _tstScript.ConstrParameters = Nothing
            End If

            If Not _tstScript.InputConstructor Is Nothing Then
                GetConstructorInputs()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Works like Constructor: stored method arguments are cleared, so the rebuilt method grid
    ''' shows empty-string inputs.
    ''' </summary>
    Friend WriteOnly Property Method() As MethodBase
        Set(ByVal value As MethodBase)
            _tstScript.InputMethod = value

            If Not _tstScript.MethodParameters Is Nothing Then
                _tstScript.MethodParameters = Nothing
            End If

            If Not _tstScript.InputMethod Is Nothing Then
                GetMethodInputs()
            End If
        End Set
    End Property
    Friend Property ScriptName() As String
        Get
            Return _tstScript.Name
        End Get
        Set(ByVal value As String)
            _tstScript.Name = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the method grid from the script's full parameter list, pairing each parameter with
    ''' the stored argument at the same position. For example, with three parameters and stored
    ''' arguments {5, Nothing}, the Input cells become 5, DBNull and an empty string; the last comes
    ''' from the out-of-range index.
    ''' </summary>
    Private Sub GetMethodInputs()
        Dim row As DataRow
        Dim dt As DataTable
        dt = New DataTable("Inputs")
        Dim parm As ParmInfo
        Dim stringType As Type
        stringType = Type.GetType("System.String")
        dt.Columns.Add("Name", stringType)
        dt.Columns.Add("Type", stringType)
        dt.Columns.Add("Input", Type.GetType("System.Object"))
        Dim index As Integer
        For Each parm In _tstScript.GetAllMethodParameters
            row = dt.NewRow
            row("Name") = parm.Name
            row("Type") = parm.ParmType
            Try

                ' IIf evaluates both branches, so indexing throws whenever MethodParameters is
                ' Nothing or too short, and the catch then fills the cell.
                row("Input") = IIf(IsNothing(_tstScript.MethodParameters(index)), DBNull.Value, _tstScript.MethodParameters(index))

            Catch ex As Exception
                'IGNORE
                row("Input") = ""
            End Try

            dt.Rows.Add(row)
            index += 1
        Next
        ' AcceptChanges marks the rows unchanged, so the loaded values do not count as user edits.
        dt.AcceptChanges()
        _dgMethod.DataSource = dt
        _dgMethod.Refresh()
    End Sub
    Private Sub GetConstructorInputs()
        Dim row As DataRow
        Dim dt As DataTable
        dt = New DataTable("Inputs")
        Dim parm As ParmInfo
        Dim stringType As Type
        stringType = Type.GetType("System.String")
        dt.Columns.Add("Name", stringType)
        dt.Columns.Add("Type", stringType)
        dt.Columns.Add("Input", Type.GetType("System.Object"))
        Dim index As Integer
        For Each parm In _tstScript.GetAllConstructorParameters()
            row = dt.NewRow
            row("Name") = parm.Name
            row("Type") = parm.ParmType
            Try
                ' If() turns a Nothing argument into DBNull; indexing a Nothing or short array
                ' throws and falls to the catch.
                row("Input") = If(_tstScript.ConstrParameters(index), DBNull.Value)
            Catch
                'IGNORE
                row("Input") = ""
            End Try
            dt.Rows.Add(row)
            index += 1
        Next
        dt.AcceptChanges()
        _dgConstructor.DataSource = dt

    End Sub
    ''' <summary>
    ''' Writes a dialog's return value into the Input cell of the grid's current row, storing DBNull
    ''' for Nothing. It relies on the grid's row index matching the DataTable's row index.
    ''' </summary>
    Private Sub ProcessInputReturn(ByVal dg As DataGridView, ByVal returnValue As Object)
        Dim dTable As DataTable = dg.DataSource
        If Not returnValue Is Nothing Then
            dTable.Rows(dg.CurrentRow.Index)(2) = returnValue
        Else
            dTable.Rows(dg.CurrentRow.Index)(2) = DBNull.Value
        End If
        dTable.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Copies every Input cell back into the script as argument arrays, turning DBNull into
    ''' Nothing. An empty grid stores Nothing instead. For example, cells DBNull, 5 and "" become
    ''' {Nothing, 5, ""}, so empty-string placeholders are saved as strings.
    ''' </summary>
    Friend Sub SaveInputValues()

        'save Constructor inputs
        Try
            Dim dTable As DataTable = _dgConstructor.DataSource
            If dTable.Rows.Count > 0 Then
                Dim cParms(dTable.Rows.Count - 1) As Object
                Dim index As Integer
                For index = 0 To dTable.Rows.Count - 1
                    If dTable.Rows(index)(2) Is DBNull.Value Then
                        cParms(index) = Nothing
                    Else
                        cParms(index) = dTable.Rows(index)(2)
                    End If
                Next
                _tstScript.ConstrParameters = cParms
            Else
                _tstScript.ConstrParameters = Nothing
            End If
        Catch
            _tstScript.ConstrParameters = Nothing
        End Try
        'save method inputs
        Try
            Dim dTable As DataTable = _dgMethod.DataSource
            If dTable.Rows.Count > 0 Then
                Dim mParms(dTable.Rows.Count - 1) As Object
                Dim index As Integer
                For index = 0 To dTable.Rows.Count - 1
                    If dTable.Rows(index)(2) Is DBNull.Value Then
                        mParms(index) = Nothing
                    Else
                        mParms(index) = dTable.Rows(index)(2)
                    End If
                Next
                _tstScript.MethodParameters = mParms
            Else
                _tstScript.MethodParameters = Nothing
            End If
        Catch
            _tstScript.MethodParameters = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Pushes the stored method arguments back into the grid, the reverse of SaveInputValues. If
    ''' the script holds more arguments than the grid has rows, the out-of-range row throws, and the
    ''' empty catch leaves the earlier rows changed but not accepted.
    ''' </summary>
    Friend Sub SetMethodInputValues()
        Dim mParms() As Object = Nothing
        Try
            Dim dTable As DataTable = _dgMethod.DataSource
            If dTable.Rows.Count > 0 Then
                If Not _tstScript.MethodParameters Is Nothing Then
                    mParms = _tstScript.MethodParameters
                    Dim index As Integer
                    For index = 0 To mParms.Length - 1
                        If Not mParms(index) Is Nothing Then
                            dTable.Rows(index)(2) = mParms(index)
                        Else
                            dTable.Rows(index)(2) = DBNull.Value
                        End If
                    Next
                End If
                dTable.AcceptChanges()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Opens an input dialog for the constructor parameter whose Position equals the selected row
    ''' index, seeded with that cell's value. On OK the returned value replaces the cell. A row with
    ''' no matching parameter opens nothing.
    ''' </summary>
    Friend Sub SetCInput()
        Dim parm As ParmInfo
        For Each parm In _tstScript.GetAllConstructorParameters
            If parm.Position = _dgConstructor.CurrentRow.Index Then
                Dim inputValue As Object
                Dim dTable As DataTable = _dgConstructor.DataSource
                inputValue = dTable.Rows(_dgConstructor.CurrentRow.Index)(2)
                Dim tInput As New TestInputDisplay(parm, inputValue)
                If tInput.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ProcessInputReturn(_dgConstructor, tInput.ReturnValue)
                End If
                tInput.Dispose()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Method-grid counterpart of SetCInput, except the dialog is kept in _tstInputDisplay and
    ''' closed only after an OK result.
    ''' </summary>
    Friend Sub SetMInput()
        Dim parm As ParmInfo
        For Each parm In _tstScript.GetAllMethodParameters
            If parm.Position = _dgMethod.CurrentRow.Index Then
                Dim inputValue As Object
                Dim dTable As DataTable = _dgMethod.DataSource
                inputValue = dTable.Rows(_dgMethod.CurrentRow.Index)(2)
                _tstInputDisplay = New TestInputDisplay(parm, inputValue)
                If _tstInputDisplay.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ProcessInputReturn(_dgMethod, _tstInputDisplay.ReturnValue)
                    _tstInputDisplay.Close()
                End If
                Exit For
            End If
        Next
    End Sub
    Friend Sub Save()
        Dim saveFileDialog As New SaveFileDialog
        Try
            ' Grid edits go into the script first so the file matches what the user sees; any
            ' error from the grids or the write is shown in a message box.
            SaveInputValues()
            saveFileDialog.Title = "Save test script"
            saveFileDialog.Filter = "cds file (*.cds)|*.cds"
            saveFileDialog.InitialDirectory = "c:\"
            saveFileDialog.RestoreDirectory = True
            saveFileDialog.CheckFileExists = False
            saveFileDialog.DefaultExt = "cds"
            ' Suggests the script name as the file name; AddExtension with DefaultExt appends .cds
            ' when the user leaves it off.
            saveFileDialog.FileName = _tstScript.Name
            saveFileDialog.AddExtension = True
            If saveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                _tstScript.Save(saveFileDialog.FileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns OK only when the chosen file loads and the node searcher finds its type and method.
    ''' Cancelling, a missing searcher, a failed lookup or any exception returns Abort.
    ''' </summary>
    Friend Function Browse() As Windows.Forms.DialogResult
        Dim openFileDialog As New OpenFileDialog
        Try
            openFileDialog.Title = "Load test script"
            openFileDialog.Filter = "cds file (*.cds)|*.cds"
            openFileDialog.FilterIndex = 2
            openFileDialog.RestoreDirectory = False
            If openFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' This copy is used only for the lookup. _tstScript is replaced only after the
                ' lookup succeeds, so a failed check leaves the current script unchanged.
                Dim tScript As New TestScript(openFileDialog.FileName)
                If _nodeSearcher Is Nothing Then
                    MsgBox("Unable to load test script, nodeSearcher unavailable.", MsgBoxStyle.Information)
                    Return Windows.Forms.DialogResult.Abort
                End If
                ' The lookup is told whether the tree groups by namespace, as read from
                ' tester._appSettings.
                If _nodeSearcher.FindNodeForType(tScript.InputType, tScript.InputMethod, tester._appSettings.GroupByNamespace) Then
                    _tstScript = New TestScript(openFileDialog.FileName)
                    If Not _tstScript.InputConstructor Is Nothing Then
                        GetConstructorInputs()
                    End If
                    If Not _tstScript.InputMethod Is Nothing Then
                        GetMethodInputs()
                    End If

                    Return Windows.Forms.DialogResult.OK
                Else
                    MsgBox("The test script's type is not loaded in ClassMaster. Please load it so you can test it.", MsgBoxStyle.Information)
                    Return Windows.Forms.DialogResult.Abort
                End If
            Else
                Return Windows.Forms.DialogResult.Abort
            End If

        Catch ex As Exception
            ' The exception message is URL-decoded before display.
            MsgBox(System.Web.HttpUtility.UrlDecode(ex.Message))
            Return Windows.Forms.DialogResult.Abort
        End Try
    End Function
End Class
