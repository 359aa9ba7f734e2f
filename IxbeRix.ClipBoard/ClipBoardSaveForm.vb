''' <summary>
''' Asks the user for a name. Load copies ObjectName into the text box, and OK copies the text back
''' into ObjectName. Both buttons only hide the form, so the caller can still read ObjectName
''' afterward; after Cancel it keeps the value set before the form was shown.
''' </summary>
Public Class ClipBoardSaveForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Member Variables "

    Private _objName As String

#End Region

#Region " Properties "
    Public Property ObjectName() As String
        Get
            Return _objName
        End Get
        Set(ByVal Value As String)
            _objName = Value
        End Set
    End Property
#End Region

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        _objName = txtObjectName.Text
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub ObjClipBoardSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtObjectName.Text = _objName
    End Sub
End Class
