Imports ClassMaster
Imports ClassMaster.Runtime

''' <summary>The jobs that reach outside: updates and unlocking, from the main window.</summary>
Public Class OutsideTests
    Implements IDisposable

    Private _window As tester

    Public Sub Dispose() Implements IDisposable.Dispose
        If _window IsNot Nothing Then _window.Dispose()
    End Sub

    Private Shared Function CheckForUpdates() As Object
        Using dialog As New UpdateCheck
            dialog.ActionType = UpdateCheck.UpdateAction.CheckForUpdates
            dialog.ShowDialog()
            Return dialog.ActionResult
        End Using
    End Function

    <Fact>
    Public Sub UpdateDialogReportsANewerReleaseOrNone()
        ' The running assembly's own version is given as the service's current release, so the
        ' outcome depends only on whether a higher version is listed beside it.
        Dim current As Version = GetType(tester).Assembly.GetName().Version
        Using New UpdateServiceStandIn(current.ToString(), "9.0.0.0")
            Assert.Equal("9.0.0.0", CheckForUpdates())
        End Using
        ' With only the current version listed, nothing is newer and the result is String.Empty
        ' rather than Nothing.
        Using New UpdateServiceStandIn(current.ToString())
            Assert.Equal(String.Empty, CheckForUpdates())
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckWithoutTheServiceReportsTheError()
        ' No update service is set up here, so the check started from the menu fails and ends in
        ' an error box.
        _window = TesterTests.OpenWindow()
        Dim message As String = Nothing
        ' Ten seconds, in milliseconds; the timer starts only if the checking dialog itself
        ' reaches the handler.
        Using giveUp As New Timer With {.Interval = 10000}
            ' The checking dialog closes itself once the check fails, at times before it is seen; a stuck one is closed here.
            Dim answer As Action(Of Form) = Sub(f)
                                                If TypeOf f Is UpdateCheck Then
                                                    ' The close runs on the timer's Tick, ten seconds
                                                    ' later, not at once.
                                                    AddHandler giveUp.Tick, Sub() f.Close()
                                                    giveUp.Start()
                                                Else
                                                    ' Any other form is treated as the error box: its
                                                    ' text is kept for the assertion and the form is
                                                    ' closed so the click can return.
                                                    message = Dialogs.Text(f)
                                                    f.Close()
                                                End If
                                            End Sub
            ' The same handler answers both dialogs, whichever order they come in.
            Dialogs.Drive(Sub() _window.tsmiChkForUpdates.PerformClick(), answer, answer)
        End Using
        Assert.Contains("Error checking for ClassMaster updates", message)
    End Sub

    <Fact>
    Public Sub UpdateThatCannotBeWrittenIsNotStarted()
        _window = TesterTests.OpenWindow()
        ' A folder in the installer's place makes writing it fail.
        Dim installer As String = IO.Path.Combine(IO.Path.GetTempPath(), "ClassMaster20.msi")
        IO.Directory.CreateDirectory(installer)
        ' Every message box's text is collected, so the test can check both what was shown and
        ' what was not.
        Dim messages As New List(Of String)
        ' The update dialogs close themselves; each message box is answered Yes where it asks.
        Dim answer As Action(Of Form) = Sub(f)
                                            ' The checking dialogs are neither recorded nor
                                            ' answered.
                                            If TypeOf f Is UpdateCheck Then Return
                                            messages.Add(Dialogs.Text(f))
                                            ' Buttons are searched through the box's whole control
                                            ' tree, and ampersands are stripped so a mnemonic
                                            ' label such as &Yes still matches.
                                            Dim yes As Button = ObjectDisplayTests.All(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                            ' Boxes without a Yes button are simply closed.
                                            If yes Is Nothing Then f.Close() Else yes.PerformClick()
                                        End Sub
        Try
            Using New UpdateServiceStandIn(GetType(tester).Assembly.GetName().Version.ToString(), "9.0.0.0")
                ' A newer version is listed, so an update is attempted; the same handler is passed
                ' five times so each dialog along the update path is answered by it.
                Dialogs.Drive(Sub() _window.tsmiChkForUpdates.PerformClick(), answer, answer, answer, answer, answer)
            End Using
        Finally
            ' This runs even when something inside the Drive fails, so the directory does not stay
            ' in the temp folder and break later runs.
            IO.Directory.Delete(installer)
        End Try
        Assert.Contains(messages, Function(m) m.Contains("Unable to create update msi."))
        ' The closing notice must not appear: a failed write stops the update before the program
        ' says it will close.
        Assert.DoesNotContain(messages, Function(m) m.Contains("will now close"))
    End Sub

    <Fact>
    Public Sub RefusedKeyLeavesTheUnlockMenu()
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath)
        ' OpenWindow sets the status to not activated, so the unlock entry starts out available.
        Assert.True(_window.tsmiUnlockTrialVersion.Available)
        Dim message As String = Nothing
        Dialogs.Drive(Sub() _window.tsmiUnlockTrialVersion.PerformClick(),
                      Sub(f)
                          ' A key in a dash-separated shape that the check is expected to refuse.
                          Dialogs.Find(Of TextBox)(f, "txtKey").Text = "AAAA-BBBB-CCCC"
                          Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                      End Sub,
                      Sub(f)
                          message = Dialogs.Text(f)
                          f.Close()
                      End Sub)
        Assert.Contains("refused", message)
        ' A refused key leaves the entry in the menu, so the user can try again.
        Assert.True(_window.tsmiUnlockTrialVersion.Available)
    End Sub

    ''' <summary>Mono cannot hand a URL to the desktop: the searches end in Process.Start's Win32Exception.</summary>
    <Fact>
    Public Sub ToolsMenuSearchesReachTheBrowserHandOff()
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath)
        ' A member is selected so that both searches have a signature to work from; both clicks
        ' are expected to end in the same exception.
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() _window.tsmiSearchGoogle.PerformClick())
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() _window.tsmiSearchMSDN.PerformClick())
    End Sub

    <Fact>
    Public Sub ToolsMenuSearchesAreOffOnTheRootAndAssemblyNodes()
        _window = TesterTests.OpenWindow(TypeServicesTests.TargetPath)
        TesterTests.SelectMember(_window, "Sample.Math.Calculator", "Reset() System.Void")
        ' On a member node both searches are on, so the loop below cannot pass merely because they
        ' were never enabled.
        Assert.True(_window.tsmiSearchMSDN.Enabled AndAlso _window.tsmiSearchGoogle.Enabled)
        For Each name As String In New String() {"Assemblies", "TestTarget"}
            ' The root node and the assembly node are looked up by their keys; on each, both
            ' searches must be off.
            _window.tvAsmView.SelectedNode = _window.tvAsmView.Nodes(name)
            Assert.False(_window.tsmiSearchMSDN.Enabled OrElse _window.tsmiSearchGoogle.Enabled)
        Next
    End Sub
End Class
