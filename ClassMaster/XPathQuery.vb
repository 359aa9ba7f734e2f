' Dialog form that loads an XML file into an XmlDocument, runs an XPath query on it and previews
' the result. Browse or the XML viewer replace the shared document in _doc, and the source box
' mirrors its OuterXml. Go picks a single node or a node list by the return type given to the
' constructor, shows it in the od control and enables Ok only for a non-null result. The caller
' reads ReturnObject after the form closes.
Option Explicit On
Option Strict On

Imports System.Xml


Public Class XPathQuery
    Private _doc As XmlDocument
    ''' <summary>
    ''' Holds an XmlNode, an XmlNodeList or Nothing from the last query.
    ''' </summary>
    Private _returnObject As Object
    Private _returnType As Type

    Public Sub New(ByVal returnType As Type)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _returnType = returnType

    End Sub
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Dim dlg As New System.Windows.Forms.OpenFileDialog
        dlg.Title = "Load xml source file"
        dlg.Filter = "xml file (*.xml)|*.xml"
        dlg.FilterIndex = 2
        dlg.CheckFileExists = True
        dlg.RestoreDirectory = False
        Try
            If dlg.ShowDialog = DialogResult.OK Then
                _doc = New XmlDocument
                Dim fileData As String
                ' The file is read as a string and parsed with LoadXml, so text that isn't
                ' well-formed XML lands in the catch.
                fileData = IxbeRix.Utilities.FileHelper.GetFileData(dlg.FileName)
                _doc.LoadXml(fileData)
                Me.txtSource.Text = _doc.OuterXml
                ' Enabled after the first successful load; nothing here disables it again.
                butXmlView.Enabled = True
            End If
        Catch ex As Exception
            ' The source box shows the empty document that is left.
            Me.txtSource.Text = String.Empty
            MessageBox.Show("Unable to load file as an Xml document.", "ClassMaster", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub butGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGo.Click
        ' Before any file is loaded, _doc is Nothing, so the query throws and takes the catch
        ' path.
        Try
            ' Example: a return type of Object or XmlNode accepts an XmlNode, so one node is
            ' selected; XmlNodeList does not, so every match is returned as a list.
            If _returnType.IsAssignableFrom(GetType(XmlNode)) Then
                _returnObject = _doc.SelectSingleNode(Me.txtQuery.Text)
            Else
                _returnObject = _doc.SelectNodes(Me.txtQuery.Text)
            End If
            ' A query with no match leaves ReturnObject Nothing, which clears the viewer and disables Ok.
            od.SetObject(_returnObject, "XmlVisualizer", True)
            butOk.Enabled = Not IsNothing(_returnObject)
        Catch ex As Exception
            ' A query that fails clears the viewer, the result and the Ok state.
            od.SetObject(Nothing, "XmlVisualizer", True)
            _returnObject = Nothing
            butOk.Enabled = False
        End Try

    End Sub


    Private Sub txtQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.TextChanged
        ' TextChanged follows each key once it has reached Text, so Go is enabled exactly while
        ' there is a query.
        Me.butGo.Enabled = Me.txtQuery.Text.Length > 0
    End Sub

    Private Sub XPathQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the HTML and grid visualizers are switched off, leaving the XML visualizer that
        ' butGo_Click names.
        od.DisplayClipboard = False
        od.DisplayGoto = False
        od.DisplayDelete = False
        od.DisplayInternals = True
        od.DisplayHtmlVisualizer = False
        od.DisplayDataGridViewVisualizer = False
        Dim toolTip1 As New IxbeRix.Controls.ReDisplayableToolTip
        toolTip1.SetToolTip(butGo, "Execute query")
        Dim toolTip2 As New IxbeRix.Controls.ReDisplayableToolTip
        toolTip2.SetToolTip(Me.butXmlView, "View xml...")

    End Sub

    ''' <summary>
    ''' Ok and Cancel both only close the form, so after Cancel this still holds the last query
    ''' result.
    ''' </summary>
    Public ReadOnly Property ReturnObject() As Object
        Get
            Return _returnObject
        End Get
    End Property

    Private Sub butOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOk.Click
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    Private Sub SplitContainer1_Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.Panel2.Resize
        Me.od.Height = Me.SplitContainer1.Panel2.Height
        Me.od.Width = Me.SplitContainer1.Panel2.Width
    End Sub

    Private Sub butXmlView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXmlView.Click
        Try
            Using viewer As New ParmViewer(_doc)
                viewer.ShowDialog()
                If Not IsNothing(viewer.EditedParm) Then
                    ' An XmlDocument is used as is; any other value is converted to a string and
                    ' parsed, which throws if it isn't well-formed.
                    If GetType(XmlDocument).IsAssignableFrom(viewer.EditedParm.GetType) Then
                        _doc = CType(viewer.EditedParm, XmlDocument)
                    Else
                        _doc = New XmlDocument
                        _doc.LoadXml(CStr(viewer.EditedParm))
                    End If
                    txtSource.Text = _doc.OuterXml
                Else
                    ' A missing edited value is routed to the same error message and cleared
                    ' source box.
                    Throw New Exception
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Unable to load file as an Xml document.", "ClassMaster", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSource.Text = String.Empty
        End Try


    End Sub

End Class

''' <summary>
''' Its five members take the default values 0 through 4.
''' </summary>
Public Enum DisplayType
    PropertyGrid
    Html
    Xml
    DataSet
    None
End Enum
