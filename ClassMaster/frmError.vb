' Shows a modal message dialog with an icon chosen by message style, a message box, and a details
' area that a button reveals by changing the form's height. ShowError fills the controls, forces
' the collapsed view, and then blocks in ShowDialog. Result reports how the dialog ended and
' defaults to Cancel.
Option Strict Off
Option Explicit On
Friend Class frmError
    Inherits System.Windows.Forms.Form

    Dim mblnDetailsOn As Boolean
    Private _msgBoxResult As MsgBoxResult = MsgBoxResult.Cancel

    Friend ReadOnly Property Result As MsgBoxResult
        Get
            Return _msgBoxResult
        End Get
    End Property


    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        mblnDetailsOn = Not mblnDetailsOn
        If mblnDetailsOn Then
            cmdDetails.Text = "<< Simple"
            ' A height of 304 exposes the details text box, and 170 hides it.
            Me.Height = 304
        Else
            cmdDetails.Text = "Details >>"
            Me.Height = 170
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
        Me._msgBoxResult = MsgBoxResult.Cancel
    End Sub

    Public Sub ShowError(ByVal messageString As String, ByVal detailString As String, ByVal msgStyle As MsgBoxStyle, ByVal caption As String, ByVal enableDetails As Boolean)
        If msgStyle = MsgBoxStyle.Critical Then
            ' A style that matches none of these branches leaves the icon unchanged.
            picIcon.Image = imlErrorIcons.Images(3)
        ElseIf msgStyle = MsgBoxStyle.Exclamation Then
            picIcon.Image = imlErrorIcons.Images(0)
        ElseIf msgStyle = MsgBoxStyle.Question Then
            picIcon.Image = imlErrorIcons.Images(2)
        ElseIf msgStyle = MsgBoxStyle.Information Then
            picIcon.Image = imlErrorIcons.Images(1)
        End If
        ' Messages over 100 characters get a vertical scroll bar.
        If messageString.Length > 100 Then txtErr.ScrollBars = ScrollBars.Vertical
        txtErr.Text = messageString
        txtDetails.Text = detailString
        Me.Text = caption
        cmdDetails.Enabled = enableDetails
        mblnDetailsOn = True
        ' Setting the flag to True first means this toggle always opens the dialog in the
        ' collapsed view.
        cmdDetails_Click(cmdDetails, New System.EventArgs())
        Me.ShowDialog()

    End Sub

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This is the only place Result becomes anything other than Cancel.
        _msgBoxResult = MsgBoxResult.Retry
        Me.Close()
    End Sub
End Class
