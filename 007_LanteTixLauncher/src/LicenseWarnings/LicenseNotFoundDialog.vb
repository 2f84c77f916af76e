' Shows a dialog when no license is found, letting the user abort, ignore, retry, or sign in
' through a separate online client process. The constructor scales the controls for screen DPI and
' restores remembered credentials from user settings, and closing the form writes them back, with
' the password stored through CngPasswordStorage behind an "AES-" prefix. Signing in checks two
' named system mutexes to see whether the client runs, starts its executable if not, and asks it
' over a WCF proxy to connect. A timer then polls the proxy's connected status: a non-empty answer
' closes the dialog with Retry, and after about ten seconds the buttons return.
Imports System.Runtime.CompilerServices
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Threading
Imports LanteTixLauncher.OnlineClientWCF
Imports LanteTixLauncher.Tools

Namespace LicenseWarnings
Public Class LicenseNotFoundDialog
    Private IsOpen As Boolean

    ''' <summary>
    ''' Set when polling starts, and tmrCheckCon_Tick compares against it to stop waiting after ten
    ''' seconds.
    ''' </summary>
    Private StartCheckDate As DateTime

    Sub New()

        InitializeComponent()
        Me.Icon = SystemIcons.Exclamation
        Using g = CreateGraphics()
            ' Scale factor relative to 96 DPI. For example, at 144 DPI f is 1.5, so a
            ' 100-pixel-wide button becomes 150 pixels wide.
            Dim f = g.DpiX / 96.0

            ResizeControl(Me, f)
            ResizeControl(btnAbort, f)
            ResizeControl(btnIgnore, f)
            ResizeControl(btnRetry, f)
            ResizeControl(btnTrial, f)
            ResizeControl(pbIcon, f)
            ResizeControl(Label1, f)
            ResizeControl(Label2, f)
            ResizeControl(tbPassword, f)
            ResizeControl(tbUsername, f)

        End Using
        ' The text boxes are filled only when remembering was on. A stored password that cannot be
        ' read leaves the password box empty.
        cbRemember.Checked = My.Settings.TrialRemember
        If My.Settings.TrialRemember Then
            tbUsername.Text = My.Settings.TrialUsername
            tbPassword.Text = ReadStoredPassword()
        End If

    End Sub

    Private Sub ResizeControl(c As Control, factor As Double)
        ' Only size is scaled, not location. CType rounds to the nearest integer, so a width of 75
        ' at factor 1.25 (93.75) becomes 94.
        c.Width = CType(c.Width * factor, Integer)
        c.Height = CType(c.Height * factor, Integer)
    End Sub

    ''' <summary>
    ''' The button text doubles as state. While polling it reads "Waiting ...", so a click cancels
    ''' polling and restores the button; when it reads "Retry", the dialog closes with
    ''' DialogResult.Retry. The tick handler sets the text to "Retry" before calling this, so a
    ''' successful status check always closes the dialog.
    ''' </summary>
    Private Sub PerformRetryClick()
        If (btnRetry.Text <> "Retry") Then
            tmrCheckCon.Stop()
            btnRetry.Text = "Retry"
            btnTrial.Enabled = True
        Else
            Me.DialogResult = DialogResult.Retry
            Me.Close()
        End If
    End Sub

    Private Sub btnRetry_Click(sender As Object, e As EventArgs) Handles btnRetry.Click
        PerformRetryClick()
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub btnIgnore_Click(sender As Object, e As EventArgs) Handles btnIgnore.Click
        Me.DialogResult = DialogResult.Ignore
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when both named mutexes already exist, and returns False at the first one
    ''' missing. Opened handles are closed at once because only their existence matters.
    ''' </summary>
    Private Function IsTrialClientRunning() As Boolean
        Dim m As Mutex = Nothing

        If Mutex.TryOpenExisting("Global\RXT_89c69da3-cec6-481e-9f34-c69fcaa5f069", m) Then ' application mutex
            m.Close()
            m.Dispose()
        Else
            If m Is Nothing Then
            Else
                m.Close()
            End If
            m?.Dispose()
            Return False
        End If

        If Mutex.TryOpenExisting("Global\RXTWCF_a3708232-9a6a-4225-99a2-93e45fd833c8", m) Then ' wcf mutex
            m.Close()
            m.Dispose()
        Else
            If m Is Nothing Then
            Else
                m.Close()
            End If
            m?.Dispose()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs on every close, including Abort and Ignore, so settings are saved whatever the outcome.
    ''' Unchecking the remember box wipes the stored username and password.
    ''' </summary>
    Private Sub LicenseNotFoundDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If cbRemember.Checked Then
            My.Settings.TrialUsername = tbUsername.Text
            SavePassword(tbPassword.Text)
        Else
            My.Settings.TrialUsername = ""
            My.Settings.TrialPassword = ""
        End If
        My.Settings.TrialRemember = cbRemember.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Can be called from any thread; when needed, the call is marshalled onto the UI thread
    ''' through Invoke.
    ''' </summary>
    Public Sub SetIgnoreButton(state As Boolean)
        If btnIgnore.InvokeRequired Then
            Me.Invoke(Sub() SetIgnoreButton(state))
        Else
            btnIgnore.Enabled = state
        End If
    End Sub

    Private Sub tmrCheckCon_Tick(sender As Object, e As EventArgs) Handles tmrCheckCon.Tick
        ' The timer is stopped during the check so a slow proxy call cannot overlap the next tick.
        ' It is restarted only while still inside the ten-second window.
        tmrCheckCon.Stop()
        Try
            ' Any failure opening or querying the proxy counts as "not connected yet" and falls
            ' through to the timeout check.
            Using client = OnlineClientProxy.GetDefaultProxy()
                client.Open()
                Dim res = client.GetConnectedStatus()
                If (Not String.IsNullOrEmpty(res)) Then
                    btnTrial.Enabled = True
                    btnRetry.Text = "Retry"
                    PerformRetryClick()
                    Exit Sub
                End If

            End Using
        Catch ex As Exception
        End Try
        ' The static index persists across ticks and cycles over d. After the tick showing "|" (l
        ' = 3), l becomes 4, equals d.Count, and resets to 0.
        Static l As Integer = 0
        If (Date.Now - StartCheckDate).TotalSeconds > 10 Then
            btnTrial.Enabled = True
            btnRetry.Text = "Retry"
        Else
            Dim b = {"⣾", "⣽", "⣻", "⢿", "⡿", "⣟", "⣯", "⣷"}
            Dim c = {"▁", "▂", "▃", "▄", "▅", "▆", "▇", "█", "▇", "▆", "▅", "▄", "▃", "▁"}
            Dim d = {"\", "-", "/", "|"}

            btnRetry.Text = "Waiting " + d(l)
            l += 1
            If l = d.Count() Then
                l = 0
            End If
            tmrCheckCon.Start()
        End If
    End Sub

    Private Sub LicenseNotFoundDialog_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
    End Sub

    Private Sub pbIcon_Paint(sender As Object, e As PaintEventArgs) Handles pbIcon.Paint
        ' The image is drawn by hand so the lock image scales smoothly into the DPI-resized
        ' picture box.
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

        e.Graphics.DrawImage(My.Resources.LanteTix_LicenseLock, pbIcon.ClientRectangle)
    End Sub

    Private Function ReadStoredPassword() As String
        Try
            Dim pb = My.Settings.TrialPassword

            ' Values without the "AES-" prefix give an empty password, and so does any decryption
            ' error.
            If (Not String.IsNullOrEmpty(pb)) AndAlso pb.StartsWith("AES-") Then
                Dim pc = CngPasswordStorage.DecryptText(pb.Substring(4))
                Return pc
            End If
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Private Sub SavePassword(pw As String)
        Try
            ' If encryption throws, the stored password is cleared, so no earlier value stays
            ' behind.
            Dim b = CngPasswordStorage.EncryptText(pw)
            My.Settings.TrialPassword = "AES-" + b
        Catch ex As Exception
            My.Settings.TrialPassword = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' Launches the client through the shell, then polls IsTrialClientRunning every 500 ms for up
    ''' to about ten seconds. After both mutexes appear, it waits another 500 ms before reporting
    ''' success. Exceptions are shown to the user and return False. If the form is already disposed,
    ''' the message boxes get no owner.
    ''' </summary>
    Private Async Function StartTrialClient() As Task(Of Boolean)
        Try
            Const clientExe = "IxnoTor.exe"
            Dim path = IO.Path.Combine(Application.StartupPath, clientExe)
            If Not IO.File.Exists(path) Then
                MessageBox.Show(If(IsDisposed, Nothing, Me), "The Online Client was not found in the installation directory. Please reinstall LanteTix or contact Contoso Devices at https://www.contoso.example/.", "Online Client not found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' Disposing the Process object only releases its handle; the started client keeps
            ' running.
            Using clientProc = New Process()
                clientProc.StartInfo.FileName = path
                clientProc.StartInfo.UseShellExecute = True
                clientProc.Start()

                Dim sw1 = Stopwatch.StartNew()
                While Not IsTrialClientRunning()
                    Await Task.Delay(500)
                    If (sw1.ElapsedMilliseconds > 10000) Then
                        Return False
                    End If
                End While
                Await Task.Delay(500)

                Return True
            End Using

        Catch ex As Exception
            Dim ex1 = ex
            MessageBox.Show(If(IsDisposed, Nothing, Me), "An error occured: " + ex1.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MessageBox.Show(If(IsDisposed, Nothing, Me), "Trace: " + ex1.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens a proxy, brings the client window forward and runs the blocking DoConnect call on a
    ''' thread-pool task, which keeps the UI responsive. On failure, a faulted channel is aborted
    ''' instead of closed, because Close would throw in that state.
    ''' </summary>
    Private Async Function DoConnect(username As String, password As String) As Task(Of Boolean)
        Dim us = username
        Dim pw = password

        Using client = OnlineClientProxy.GetDefaultProxy()
            Try

                client.Open()
                client.ShowWindow()
                Await Task.Run(Sub() client.DoConnect(us, pw))
                Return True
            Catch ex As Exception
                If client IsNot Nothing AndAlso client.State = ServiceModel.CommunicationState.Faulted Then
                    client.Abort()
                Else
                    client.Close()
                End If
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The button stays disabled for the whole attempt so repeated clicks cannot start a second
    ''' sign-in. It is re-enabled on a validation or start failure, or later through the timer and
    ''' Retry paths.
    ''' </summary>
    Private Async Sub btnTrial_Click(sender As Object, e As EventArgs) Handles btnTrial.Click ' Connect via Internet.
        btnTrial.Enabled = False
        Dim username = tbUsername.Text
        Dim password = tbPassword.Text
        If String.IsNullOrEmpty(username) OrElse String.IsNullOrEmpty(password) Then

            MessageBox.Show(Me, "Please enter a username and password before trying to log in.", "Invalid credentials", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            btnTrial.Enabled = True
        Else
            Dim success = True
            If Not IsTrialClientRunning() Then
                ' start trial client
                success = Await StartTrialClient()
            End If
            If Not success Then
                MessageBox.Show(Me, "The LanteTix Online Client could not be started or initialized. Please try again or start it and log in manually from the start menu.", "Failed to start Online Client", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnTrial.Enabled = True
                Exit Sub
            End If
            ' Polling starts whatever DoConnect returns; the timer decides success by asking the
            ' client for its connected status.
            Await DoConnect(username, password)

            StartCheckDate = Date.Now
            tmrCheckCon.Start()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same start-if-needed step as sign-in. If the client could not be started, it exits
    ''' without a further message before asking the client to show its connection help.
    ''' </summary>
    Private Async Sub llblConnectionHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblConnectionHelp.LinkClicked
        If Not IsTrialClientRunning() Then
            ' start trial client
            Dim success = Await StartTrialClient()
            If Not success Then
                Exit Sub
            End If
        End If
        Try
            Using c = OnlineClientProxy.GetDefaultProxy()
                c.Open()
                c.ShowConnectionHelp()
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, $"Could not show the connection help in the Online Client: {ex.Message}", "Fail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
