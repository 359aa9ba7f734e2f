' Dialog that shows one object in a display control for viewing and editing, and registers itself
' with the type editor service while it is open. Load fetches the service, adds the form to the
' open editors and hands the object to the control; FormClosed removes that registration. A goto
' request from the control first closes every open editor and is then forwarded, and the clipboard
' button copies the original object through the clipboard service.
Imports ClassMaster.Runtime
Imports ClassMaster.Services
Imports IxbeRix.Controls

Public Class ParmViewer
    Inherits System.Windows.Forms.Form

    ' vars
    Private _parmToView As Object = Nothing
    Private _displayInternals As Boolean = False
    ''' <summary>
    ''' Set on the first Load and Nothing before that, so the close and goto handlers skip their
    ''' service calls until then.
    ''' </summary>
    Private _editorService As ITypeEditorService

    Public Sub New(ByVal parmToView As Object)
        InitializeComponent()
        _parmToView = parmToView
    End Sub

    ''' <summary>
    ''' Read from the display control rather than from the constructor argument, so callers get the
    ''' object as it stands after editing.
    ''' </summary>
    Public ReadOnly Property EditedParm() As Object
        Get
            Return displayParms.SelectedObject
        End Get
    End Property

    Private Sub ParmViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim crt As New ClassMaster.Runtime.ClassMasterRuntime()
        ' This guard keeps a second Load from registering the same form twice.
        If IsNothing(_editorService) Then
            _editorService = CType(crt.GetService(GetType(Services.ITypeEditorService)), Services.ITypeEditorService)
            _editorService.AddOpenEditor(Me)
        End If


        displayParms.DisplayInternals = ClassMasterRuntime.DisplayInternals
        displayParms.SetObject(_parmToView, False)
        displayParms.DisplayDelete = False
        ' Save and the text visualizer are shown only for strings; Nothing shows neither.
        Dim isString As Boolean = _parmToView IsNot Nothing AndAlso GetType(String).IsAssignableFrom(_parmToView.GetType)
        displayParms.DisplaySave = isString
        displayParms.DisplayTextVisualizer = isString

    End Sub

    Private Sub ParmViewer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not IsNothing(_editorService) Then
            _editorService.RemoveOpenEditor()
        End If
    End Sub

    Private Sub OnSaveToClipBoardClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles displayParms.ClipboardClick
        If _parmToView Is Nothing Then
            MsgBox("There is no object to save..", MsgBoxStyle.Information)
        Else
            Dim crt As New ClassMaster.Runtime.ClassMasterRuntime()
            Dim cp As ClassMaster.Services.IClipboardService = CType(crt.GetService(GetType(ClassMaster.Services.IClipboardService)), ClassMaster.Services.IClipboardService)
            cp.SaveToClipboard(_parmToView)
        End If
    End Sub

    Private Sub OnGotoClick(ByVal sender As Object, ByVal e As ClassMaster.Runtime.GotoRequestEventArgs) Handles displayParms.GotoClick
        If Not IsNothing(_editorService) Then
            _editorService.CloseAllOpenEditors()
            Runtime.Notification.SendGotoRequest(e)
        End If
    End Sub

    Friend Event GotoRequest As ClassMaster.Runtime.GotoRequestEventHandler

End Class
