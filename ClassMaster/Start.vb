' Program entry point. It sets up visual styles and a global error dialog, then uses a named mutex
' so that only one instance runs. Next it checks product activation, shows the splash screen and
' runs the main form. A second instance finds the mutex already created and returns without
' showing anything.
Imports IxbeRix.Utilities
Imports ElviNia.ClientActivation

Module Start
    Public sku As String
    Public statusInfo As String

    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Mono ends the program on an exception that escapes an event handler; like .NET, the
        ' error is shown instead and the program goes on.
        AddHandler Application.ThreadException, Sub(sender, e) If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then Application.Exit()

        Dim splashScreen As New ClassSplash
        ' The mutex is named after the entry assembly's full name, which includes the version, so
        ' a build with a different name or version does not block this one.
        Dim mutexName As String = System.Reflection.Assembly.GetEntryAssembly().FullName

        Dim createdNew As Boolean
        Dim mutex As New System.Threading.Mutex(True, mutexName, createdNew)
        Try
            If createdNew Then
                ' The first title attribute found becomes the product key used for activation and
                ' for the license file name; for example, a title of Pro gives ClassMasterPro.lic.
                Dim custattribs() As Object = System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(True)
                For Each att As Object In custattribs
                    If att.GetType() Is GetType(System.Reflection.AssemblyTitleAttribute) Then
                        sku = CType(att, System.Reflection.AssemblyTitleAttribute).Title
                        Exit For
                    End If
                Next
                Dim ath As New ElviNia.ClientActivation.ActivationHelper(sku)
                If (ath.GetActivationStatus("ClassMaster" & sku & ".lic") <> ElviNia.ClientActivation.ActivationStatus.Activated) Then
                    Dim activateForm As New ElviNia.ClientActivation.ActivateForm(sku)
                    activateForm.StartPosition = FormStartPosition.CenterScreen
                    Dim result As Windows.Forms.DialogResult = activateForm.ShowDialog()
                    ' Leaving here still runs the Finally block, so the mutex is closed when
                    ' activation is cancelled as well.
                    If result <> DialogResult.OK Then Exit Sub
                End If

                statusInfo = ath.GetActivationInfo("ClassMaster" & sku & ".lic")
                splashScreen.StartPosition = FormStartPosition.CenterScreen
                splashScreen.Show()
                splashScreen.Refresh()
                Dim ts As New tester(splashScreen)
                Application.Run(ts)
            End If

        Finally
            mutex.Close()
        End Try

    End Sub


End Module
