''' <summary>
''' Runs an update check or an update download on a background worker while this form shows status,
''' then closes itself by setting DialogResult. The caller sets ActionType before showing the form,
''' and Load starts the matching worker with "ClassMaster" as its argument. Each worker asks the
''' update utility for a version newer than the executing assembly's, and the downloader then
''' fetches the installer for that version. DoWork runs off the UI thread, so status text reaches
''' the label through Invoke. After the form closes, ActionResult and ErrorInfo hold the outcome.
''' </summary>
Public Class UpdateCheck

    Private WithEvents _backgroundUpdateChecker As New System.ComponentModel.BackgroundWorker
    Private WithEvents _backgroundDownLoader As New System.ComponentModel.BackgroundWorker
    Private _actionType As UpdateAction
    Private _result As Object
    ''' <summary>
    ''' Cleared at the start of each worker run, then set by the downloader when no version is found
    ''' or from a worker exception.
    ''' </summary>
    Private _errorInfo As String = String.Empty

    Private Sub BackgroundUpdateChecker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _backgroundUpdateChecker.DoWork

        Dim updater As New ElviNia.ClientActivation.UpdateUtility

        _errorInfo = String.Empty
        lblStatus.Invoke(New SetStatusLabelDelegate(AddressOf SetStatusLabel), "Checking for updates...")
        e.Result = updater.NewVersion(e.Argument, Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString)

    End Sub

    Private Sub BackgroundUpdateChecker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundUpdateChecker.RunWorkerCompleted
        ' A null or empty result, or an error, is stored as String.Empty, so callers get "" when no
        ' newer version is reported. e.Result throws when there is an error, so it is read only without one.
        If IsNothing(e.Error) AndAlso Not String.IsNullOrEmpty(e.Result) Then
            _result = e.Result
        Else
            _result = String.Empty
        End If
        If Not IsNothing(e.Error) Then
            _errorInfo = e.Error.Message
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    '******************************************************************
    'Needed for backgroundworker
    Private Delegate Sub SetStatusLabelDelegate(ByVal status As String)
    '******************************************************************
    Private Sub BackgroundDownloader_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _backgroundDownLoader.DoWork

        Dim updater As New ElviNia.ClientActivation.UpdateUtility
        Dim version As String

        _errorInfo = String.Empty
        ' The version is looked up again here, so a download works without a prior check. An empty
        ' answer skips the download and leaves e.Result as Nothing.
        version = updater.NewVersion(e.Argument, Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString)
        If Not String.IsNullOrEmpty(version) Then
            lblStatus.Invoke(New SetStatusLabelDelegate(AddressOf SetStatusLabel), "Downloading ClassMaster update version " & version & " ...")
            e.Result = updater.GetMSI(e.Argument, version)
        Else
            ' This message survives RunWorkerCompleted, which overwrites ErrorInfo only when the
            ' worker threw.
            _errorInfo = "Unable to obtain new version number on download."
        End If

    End Sub

    Private Sub BackgroundDownloader_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundDownLoader.RunWorkerCompleted
        ' ActionResult holds the installer data only on success; otherwise it is Nothing, and
        ' ErrorInfo may explain why.
        If IsNothing(e.Error) AndAlso Not IsNothing(e.Result) Then
            _result = e.Result
        Else
            _result = Nothing
        End If
        If Not IsNothing(e.Error) Then
            _errorInfo = e.Error.Message
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SetStatusLabel(ByVal status As String)
        lblStatus.Text = status
    End Sub

    Private Sub UpdateCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Select Case _actionType
            Case UpdateAction.CheckForUpdates
                _backgroundUpdateChecker.RunWorkerAsync("ClassMaster")
            Case UpdateAction.DownloadMSI
                _backgroundDownLoader.RunWorkerAsync("ClassMaster")
            Case Else
                ' An unrecognised action closes the form at once, leaving ActionResult Nothing and
                ' ErrorInfo empty.
                Me.DialogResult = Windows.Forms.DialogResult.OK
        End Select
        Application.DoEvents()
    End Sub
    Friend Enum UpdateAction
        CheckForUpdates
        DownloadMSI
    End Enum
    Friend Property ActionType() As UpdateAction
        Get
            Return _actionType
        End Get
        Set(ByVal value As UpdateAction)
            _actionType = value
        End Set
    End Property
    Friend ReadOnly Property ActionResult() As Object
        Get
            Return _result
        End Get
    End Property
    Friend ReadOnly Property ErrorInfo() As String
        Get
            Return _errorInfo
        End Get
    End Property
End Class
