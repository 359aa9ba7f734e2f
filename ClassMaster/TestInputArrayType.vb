' Builds the argument value for an array-typed test input from the controls of an input form.
' ProcessType scans the controls for a clipboard key held in the tag of the "butClipBoard" button
' and for the "Inputs" table behind the "ArrayInputs" grid. A clipboard key wins: the stored
' object is fetched from the clipboard service. Otherwise a new array of the target type is sized
' to the grid's rows and filled from their first column. The constructor runs ProcessType once and
' caches the result for GetReturnType, while InputValid reports how that run went.
Option Explicit On 

Imports System.Web
Imports IxbeRix.TypeImages
Imports System.Windows.Forms
Imports ClassMaster.Services
Imports ClassMaster.Runtime

Friend Class TestInputArrayType
    Implements ITestInputType

#Region "Private Members"

    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

#End Region

    Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub

    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
       
        Dim dt As DataTable
        Dim arrayText As String = String.Empty
        Dim ctl As Control
        Dim arraylabel As String
        Dim returnValue As Object
        Dim idx As Integer

        For Each ctl In _controls
            If ctl.GetType Is GetType(Label) Then
                If ctl.Tag = "InputType" Then arraylabel = ctl.Text
            End If
            If ctl.GetType Is GetType(Button) Then
                If ctl.Name = "butClipBoard" And Not ctl.Tag Is Nothing Then arrayText = ctl.Tag.ToString
            End If
            If ctl.GetType Is GetType(DataGrid) Then
                If ctl.Tag = "ArrayInputs" Then
                    Dim dg As DataGrid = CType(ctl, DataGrid)
                    ' DataSource is read late-bound, so it must expose a Tables collection holding
                    ' an "Inputs" table.
                    dt = dg.DataSource.tables("Inputs")
                End If
            End If
        Next

        ' A clipboard key takes precedence even when a grid with rows is present.
        If arrayText.Length > 0 Then
            Dim crt As New ClassMasterRuntime
            Dim clipboardService As IClipboardService = CType(crt.GetService(GetType(IClipboardService)), IClipboardService)
            ' If the key is not found, Nothing is returned and _inputValid is left as it was.
            If clipboardService.Contains(arrayText) Then
                _inputValid = True
                returnValue = clipboardService.GetObject(arrayText)  'we have an array in the clipboard
            End If

        Else

            If Not dt Is Nothing Then
                Dim dr As DataRow
                Dim inputArray As Object
                ' The row count is the constructor argument, so 3 rows yield an array of length 3,
                ' filled at indexes 0 to 2.
                Dim args() As Object = {dt.Rows.Count}

                ' create our array of objects
                If Not _type.TypeInitializer Is Nothing Then
                    inputArray = _type.TypeInitializer.Invoke(args)
                Else
                    inputArray = Activator.CreateInstance(_type, args)
                End If

                Try ' to fill the array
                    _inputValid = True
                    For Each dr In dt.Rows
                        inputArray(idx) = dr(0)
                        idx += 1
                    Next
                Catch ex As Exception
                    _inputValid = False
                End Try
                returnValue = inputArray
            Else
                _inputValid = False
            End If
        End If

        Return returnValue

    End Function

    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function

    ''' <summary>
    ''' Reflects the most recent ProcessType call.
    ''' </summary>
    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get

    End Property
End Class
