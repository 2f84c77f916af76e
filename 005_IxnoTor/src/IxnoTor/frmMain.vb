' Runs the main window of a license-server client. It collects credentials and a public IP, starts
' an OnlineClient connection on a background task, and mirrors the client's events back into the
' window on the UI thread. The same form instance is also the singleton service behind a
' named-pipe WCF endpoint, so other processes can read the status, request a connect, show the
' window, run connection help or shut the client down. Credentials and XML connection settings are
' kept in My.Settings, with passwords encrypted through CngPasswordStorage. isConnectionOpen,
' ConnectingWaitHandle, connectionStopper and IsShutdown coordinate the UI thread, the pipe thread
' and the connection task.
Imports System.ComponentModel
Imports System.ServiceModel
Imports IxnoTor.OnlineClientWCF
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization
Imports IxnoTor.Tools
Imports System.ServiceProcess

Namespace IxnoTor
''' <summary>
''' InstanceContextMode.Single is what lets WCFListen pass this already-built form to ServiceHost,
''' so every pipe call reaches this window and its client.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class frmMain
    Implements IOnlineClient

    ''' <summary>
    ''' DefaultServer is the fallback host used when the stored server setting is invalid. Connect
    ''' also compares against it to decide whether to run the ping check, and GetConnectionSpeed
    ''' pings it.
    ''' </summary>
    Private Const DefaultServer As String = "dongle.licensing.example"
    Private Const DefaultPort As Integer = 57342
    ''' <summary>
    ''' SecretPassword is the key name handed to CngPasswordStorage for every encrypt, decrypt and
    ''' HasKey call. The stored credential password and the proxy password both depend on this one
    ''' key.
    ''' </summary>
    Private Const SecretPassword As String = "<CREDENTIAL-KEY-NAME>"

    Private ReadOnly client As OnlineClient
    Private ReadOnly settings As ConnectionSettings
    ''' <summary>
    ''' wcfKillhandle is an auto-reset event that WCFListen blocks on. frmMain_Closing sets it,
    ''' which lets the listener thread release its mutex and close the service host.
    ''' </summary>
    Private ReadOnly wcfKillhandle As EventWaitHandle
    ''' <summary>
    ''' testCollection gathers everything passed to CollectLog, plus the CmDust log, during
    ''' RunAllTests. It is cleared at the start of each run and handed to the result dialog.
    ''' </summary>
    Private ReadOnly testCollection As New StringBuilder


    ''' <summary>
    ''' isConnectionOpen is true from the moment Connect starts until the background client.Connect
    ''' task finishes. It is read and written only through VolatileRead and VolatileWrite, because a
    ''' pool thread resets it.
    ''' </summary>
    Private isConnectionOpen As Boolean = False
    ''' <summary>
    ''' TrayShutdown marks a close requested from the tray menu so the close question is still
    ''' asked. IsShutdown makes every event handler return early once closing has begun. IsStartup
    ''' limits the automatic IP lookup to the first Shown event.
    ''' </summary>
    Private TrayShutdown, IsShutdown, IsStartup As Boolean
    Private HideAfterConnect As Boolean
    ''' <summary>
    ''' ConnectingWaitHandle is a manual-reset event that starts signalled. UpdatePublicIP resets it
    ''' while a lookup runs and sets it afterwards, so Connect and DoConnect wait for the IP field
    ''' to be filled.
    ''' </summary>
    Private ConnectingWaitHandle As EventWaitHandle
    Private ShowAdvanced As Boolean
    Private DontWarnOnClose As Boolean
    ''' <summary>
    ''' connectionStopper is recreated for each connect. Cancelling its token is how Disconnect,
    ''' Closing and Shutdown end the running client.Connect call.
    ''' </summary>
    Private connectionStopper As CancellationTokenSource
    ''' <summary>
    ''' lastCmDustLog keeps the most recent CmDust output plus the encoded settings. The copy button
    ''' and Ctrl+C append it to the log text.
    ''' </summary>
    Private lastCmDustLog As String = String.Empty

    Public Sub New()

        ' If it is a fresh install, upgrade from previous installation
        If My.MySettings.Default.DoUpgrade Then
            ' Upgrade copies user settings from the previous installation's configuration.
            ' DoUpgrade is then cleared and saved so this happens only on the first run after an
            ' install.
            My.MySettings.Default.Upgrade()
            My.MySettings.Default.DoUpgrade = False
            My.MySettings.Default.Save()
        End If

        ' This call is required by the designer.
        InitializeComponent()
        ' The wait handle must exist before WCFListen starts at the end of the constructor,
        ' because the listener blocks on it.
        wcfKillhandle = New EventWaitHandle(initialState:=False, mode:=EventResetMode.AutoReset)

        ' Add any initialization after the InitializeComponent() call.
        NotifyIcon1.Icon = My.Resources.brilato_Off
        Me.Icon = My.Resources.brilato_Off
        NotifyIcon1.Text = "LanteTix Online Client: Disconnected."

        DontWarnOnClose = False

        Me.lblVersion.Text = "v" & Application.ProductVersion

        IsStartup = True
        IsShutdown = False
        TrayShutdown = False
        HideAfterConnect = False
        Me.Icon = My.Resources.brilato_Off
        ' The handle starts signalled so that a connect requested before any IP lookup does not
        ' block.
        ConnectingWaitHandle = New EventWaitHandle(True, EventResetMode.ManualReset)

        settings = New ConnectionSettings()
        client = New OnlineClient()

        ' The client raises these events from its own threads. Each handler re-invokes itself on
        ' the UI thread, and each returns early once IsShutdown is set.
        AddHandler client.ConnectionStatusMessageChanged, AddressOf client_ConnectionStatusMessageChanged
        AddHandler client.GotRemoteVersion, AddressOf client_GotRemoteVersion
        AddHandler client.LogUpdate, AddressOf client_LogUpdate
        AddHandler client.MessageReceived, AddressOf client_MessageReceived
        AddHandler client.ConnectedStatusChanged, AddressOf client_ConnectedChanged
        AddHandler client.IsReconnectingChanged, AddressOf Client_IsReconnectingChanged

        ' ReSharper disable AssignNullToNotNullAttribute

        If My.MySettings.Default.Remember Then
            Me.tbUsername.Text = My.MySettings.Default.Username
            ' ReadStoredPassword returns an empty string, and logs why, when no usable encrypted
            ' password exists, so the field is simply left blank.
            Me.tbPassword.Text = ReadStoredPassword()
        End If
        ' ReSharper restore AssignNullToNotNullAttribute
        Me.cbRemember.Checked = My.MySettings.Default.Remember

        ' CheckHostName reports Dns, IPv4 or IPv6 for a usable host and Basic or Unknown
        ' otherwise. A stored value of either of those, or a port outside 1 to 65535, resets both
        ' server and port.
        Dim hosttype = Uri.CheckHostName(My.MySettings.Default.Server)

        ' Migration: Check if valid server setting and upgrade to new default if not
        If hosttype = UriHostNameType.Basic OrElse hosttype = UriHostNameType.Unknown OrElse
                My.MySettings.Default.Port < 1 OrElse My.MySettings.Default.Port > 65535 Then
            My.MySettings.Default.Server = DefaultServer
            My.MySettings.Default.Port = DefaultPort
            My.MySettings.Default.Save()
            AddLogMessage("Invalid server/port settings detected. The settings were set to their default values.")
        Else
            ' A valid host or port that differs from the defaults is kept, and only a log note is
            ' written.
            If Not My.MySettings.Default.Server = DefaultServer OrElse My.MySettings.Default.Port <> DefaultPort Then
                ' If the config is not the default config
                AddLogMessage("Non-default server or port selected. Please check if this is correct.")
            End If
        End If

        ' LoadSettings fills the shared settings object that Connect, the settings dialog and the
        ' tests all read. It must run after the server and port migration above and before any
        ' connect.
        LoadSettings()

        ShowAdvanced = False
        AdjustFormWidth()

        ' The pipe listener runs on a pool thread for the form's whole lifetime, blocking until
        ' wcfKillhandle is set.
        Task.Run(Sub() WCFListen())
    End Sub

    Private Sub SavePassword(ByVal pw As String)
        Try
            ' Always save password in the newest, most secure format
            Dim cipherPassword = CngPasswordStorage.EncryptText(SecretPassword, pw)
            ' Mark the password, so that we can deactivate the alternative format reading
            My.MySettings.Default.Password = "AES-" & cipherPassword
            My.MySettings.Default.Save()
        Catch ex As Exception
            ' The inner exception's message is preferred when there is one, since it usually names
            ' the cryptographic cause.
            Dim exmsg = If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message)
            AddLogMessage(Color.Red, $"Failed to store credential password: {exmsg}")
        End Try

    End Sub

    Private Function ReadStoredPassword() As String
        Try
            Dim saved = My.MySettings.Default.Password
            Dim HasKey = CngPasswordStorage.HasKey(SecretPassword)

            ' A value is decrypted only if a value exists, the key exists and the value has the
            ' prefix. Substring(4) strips exactly the four characters of "AES-".
            If Not String.IsNullOrEmpty(saved) AndAlso HasKey AndAlso saved.StartsWith("AES-") Then
                Return CngPasswordStorage.DecryptText(SecretPassword, saved.Substring(4))
            End If

            ' A stored value without the prefix, while the key is present, is treated as an old
            ' format. The user must type the password again.
            If Not String.IsNullOrEmpty(saved) AndAlso HasKey Then
                AddLogMessage(Color.DarkGoldenrod, "The stored password is in a legacy format and must be reentered.")
                Return String.Empty
            End If

            ' Otherwise just return nothing
            AddLogMessage(Color.DarkGoldenrod, "No password was stored or the password key is not accessible.")
            Return String.Empty
        Catch ex As Exception
            Dim exmsg = If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message)
            AddLogMessage(Color.Red, $"Failed to load credential password: {exmsg}")
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the argument that follows the first case-insensitive match of tag, or Nothing. The
    ''' loop stops at Count - 2, so a tag given as the very last argument is ignored. For example,
    ''' with args "/Server" "host", GetCommandlineArg("/server") returns "host".
    ''' </summary>
    Private Function GetCommandlineArg(ByVal tag As String) As String
        Dim args = My.Application.CommandLineArgs
        For i = 0 To args.Count - 2
            If args(i).ToLower() = tag.ToLower() Then
                Return args(i + 1)
            End If
        Next
        Return Nothing
    End Function

    Private Sub Connect()

        ' The flag blocks re-entry from the button and from DoConnect at the same time. It is set
        ' before any wait so a second caller is turned away immediately.
        If VolatileRead(isConnectionOpen) Then
            AddLogMessage("Skipping additional connection attempt")
            Return
        End If

        VolatileWrite(isConnectionOpen, True)
        ' This waits for a running public-IP lookup so the IP field read below is final. The
        ' connect button is disabled during the lookup, which keeps this wait short on the UI
        ' thread.
        ConnectingWaitHandle.WaitOne()

        ' The ping check runs only for the default server, so a custom server skips both warnings.
        If settings.Server.ToLower() = DefaultServer Then
            Dim connectionSpeed = GetConnectionSpeed(5)

            ' Item1 is the number of lost pings out of 5. Losing all 5 is treated as no
            ' connection, and the connect still goes ahead afterwards.
            If connectionSpeed.Item1 = 5 Then
                MessageBox.Show(Me, "You don't seem to have a working internet connection or the license server is current offline. If the problems persist, please contact Fabrikam Scientific. Sorry for the inconvenience.", "Connection problems", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                AddLogMessage("Connection speed: Ping: " & connectionSpeed.Item2.ToString("0.00") & " ms, Lost: " & connectionSpeed.Item1.ToString())

                ' Any lost ping warns. A slow average warns only if SlowConnectionWarning is
                ' enabled. For example, 1 lost at 80 ms warns; 0 lost at 300 ms warns only with
                ' the option on. When every ping fails the average is NaN and the comparison is
                ' false.
                If connectionSpeed.Item1 > 0 OrElse (connectionSpeed.Item2 >= 250 AndAlso settings.SlowConnectionWarning) Then
                    MessageBox.Show(Me, "Note:" & vbNewLine & "Your internet connection to the license server seems to be unstable or slow. While the connection may still work, you might experience long startup times and slow response times in LanteTix." & vbNewLine &
                                    "If the problem persists, please contact Fabrikam Scientific, and we will try to find a solution that does not rely on an internet connection." & vbNewLine & vbNewLine &
                                    "You can disable this message using the ""Advanced"" tab in the LanteTix Online Client." & vbNewLine & vbNewLine &
                                    "Sorry for the inconvenience.", "Connection slow", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If


        Dim u = Me.tbUsername.Text
        Dim p = Me.tbPassword.Text

        Dim ipText = Me.tbIP.Text.Trim()

        ' Trim any spaces that were accidentially entered. Spaces are probably never intended in the fields,
        ' user and passwords though could in theory contain spaces at the beginning/end
        If u <> u.Trim() Then
            u = u.Trim()
            AddLogMessage("Removed additional space characters around the username.")
        End If

        If p <> p.Trim() Then
            p = p.Trim()
            AddLogMessage("Removed additional space characters around the password.")
        End If

        ' Check for empty username/password and show an error message
        If String.IsNullOrEmpty(u) OrElse String.IsNullOrEmpty(p) Then
            ' The flag is cleared here because no task will run to clear it on this early return.
            VolatileWrite(isConnectionOpen, False)
            MessageBox.Show(Me, "Either the username and/or password is empty. Please fill in the credentials before connecting.", "Invalid credentials", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            If String.IsNullOrEmpty(u) Then
                Me.tbUsername.Focus()
            Else
                Me.tbPassword.Focus()
            End If
            Return
        End If

        ' Check for empty IP and show an error message
        If String.IsNullOrEmpty(ipText) OrElse ipText = "---" Then
            ' An empty field, or the "---" that UpdatePublicIP writes when the lookup failed, only
            ' warns; the connect still continues.
            MessageBox.Show(Me, "The IP field is not set to a valid IP. This means the client was unable to determine it automatically. The connection is attempted, but you may be unable to access the license.", "Invalid IP address", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Dim cred = New UserCredentials() With {.Username = u, .Password = p,
            .IPToOpen = ipText}

        ' If the token source can be canceled, cancel and dispose it
        If connectionStopper IsNot Nothing Then
            ' The previous source is cancelled before it is replaced, so an older connection task
            ' still holding its token stops too.
            connectionStopper.Cancel()
            connectionStopper.Dispose()
        End If

        connectionStopper = New CancellationTokenSource

        ' Credentials are stored or cleared, according to the Remember box, on every connect
        ' attempt.
        SaveCredentials()

        ' The continuation runs however client.Connect ends, whether it returns, throws or is
        ' cancelled, so isConnectionOpen is always released for the next attempt.
        Task.Run(Sub() client.Connect(cred, Me.settings, connectionStopper.Token)).ContinueWith(Sub() VolatileWrite(isConnectionOpen, False))
    End Sub

    ''' <summary>
    ''' Returns (lost count, mean round-trip time in milliseconds) over the given number of pings to
    ''' DefaultServer. For example, replies of 100, 300 and 200 ms with 2 failures out of 5 give (2,
    ''' 200.0). If none succeed, the mean is NaN.
    ''' </summary>
    Private Function GetConnectionSpeed(ByVal tries As Integer) As Tuple(Of Integer, Double)
        Dim m As New List(Of Long)
        Dim lost As Integer = 0

        Using p As Ping = New Ping()
        For i = 1 To tries
            Dim sw As New Stopwatch
            sw.Start()
            Dim reply As PingReply = Nothing

            Try
                ' A ping that throws, for example on a name resolution failure, counts as lost and
                ' skips the pacing sleep below.
                reply = p.Send(DefaultServer)
            Catch ex As Exception
                AddLogMessage($"Failed to send test ping #{i}: " & ex.Message)
                lost += 1
                Continue For
            End Try

            If reply.Status = IPStatus.Success Then
                m.Add(reply.RoundtripTime)
            Else
                lost += 1
            End If


            sw.Stop()

            ' Fast replies are followed by a 30 ms pause so the pings are not sent in a burst. A
            ' 10 ms reply still waits the full 30 ms.
            If sw.ElapsedMilliseconds < 30 Then
                Thread.Sleep(30)
            End If
        Next
        End Using

        Dim avgPing = Double.NaN

        If m.Count > 0 Then
            avgPing = m.Average(Function(t) t)
        End If

        Return Tuple.Create(lost, avgPing)
    End Function

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        ' The password is stored in encrypted form before the connect checks. Connect's
        ' SaveCredentials then clears it again if Remember is unchecked.
        SavePassword(Me.tbPassword.Text)

        ' Any status other than Disconnected, including Connecting, refuses a second connect here,
        ' before Connect's own flag check is reached.
        If (Me.client.Connected <> OnlineClient.ConnectionStatus.Disconnected) Then
            MessageBox.Show(Me, "The LanteTix Online Client is already connected! If you still can't access the license, please refer to the FAQ at www.fabrikam.example/lantetix-online-guide or contact Fabrikam Scientific.", "Already connected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' A manual connect leaves the window open, whereas DoConnect from the pipe minimizes it
        ' after connecting.
        Me.HideAfterConnect = False
        Connect()
    End Sub

    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        ' Disconnecting only cancels the token. The client is expected to change status, which
        ' then updates the UI through client_ConnectedChanged.
        If connectionStopper IsNot Nothing Then
            connectionStopper.Cancel()
        End If

    End Sub

    ''' <summary>
    ''' Logs to the visible log and also records the line for the test result dialog. Tests receives
    ''' this method as its logging callback.
    ''' </summary>
    Private Sub CollectLog(ByVal msg As String)
        AddLogMessage(msg)
        testCollection.AppendLine(msg)
    End Sub

    Private Sub CollectLog(ByVal color As Color, ByVal msg As String)
        AddLogMessage(color, msg)
        testCollection.AppendLine(msg)
    End Sub

    ''' <summary>
    ''' Runs "cmu.exe --cmdust" from the path reported by CodemeterTests and returns its standard
    ''' output. Every failure comes back as a text message rather than an exception, so the caller
    ''' can always append the result to the log.
    ''' </summary>
    Private Function GetCmDustLog() As String

        Dim cmpath = CodemeterTests.GetCodemeterPath()

        If String.IsNullOrEmpty(cmpath) Then
            Return "CODEMETER PATH NOT FOUND!"
        End If

        Try
            Dim cmuPath = IO.Path.Combine(cmpath, "cmu.exe")

            ' If cmu.exe is missing, the product version of codemeter.exe in the same folder is
            ' reported instead, when that file exists.
            If Not File.Exists(cmuPath) Then
                ' This should never happen, but check just in case
                Dim codemeterExePath = IO.Path.Combine(cmpath, "codemeter.exe")

                If Not File.Exists(codemeterExePath) Then
                    Return $"ERROR: cmu.exe and codemeter.exe were not found in path {cmpath}"
                Else
                    Dim version = FileVersionInfo.GetVersionInfo(codemeterExePath)
                    Return $"ERROR: cmu.exe was not found in path {cmpath}. Version of CodeMeter.exe: {version.ProductVersion}"
                End If
            End If

            Dim info = New ProcessStartInfo(cmuPath)
            info.Arguments = "--cmdust"
            info.CreateNoWindow = True
            info.UseShellExecute = False
            info.RedirectStandardOutput = True

            Using cmuProcess As Process = Process.Start(info)
                ' Standard output is read to the end before WaitForExit. Waiting first could stall
                ' if the child fills the output pipe buffer.
                Dim output = cmuProcess.StandardOutput.ReadToEnd()
                cmuProcess.WaitForExit()

                ' Always return output, even if error occured. In this case, the output should contain an error message.
                Return output
            End Using
        Catch ex As Exception
            Return $"ERROR executing cmu.exe: {ex}"
        End Try
    End Function

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ' While minimized the window leaves the taskbar and stays reachable only through the tray
        ' icon. Double-clicking the icon or choosing Show restores it.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
        Else
            Me.ShowInTaskbar = True
        End If

    End Sub

    Private Sub NotifyIcon1_DoubleClick(sender As Object, e As EventArgs) Handles NotifyIcon1.DoubleClick
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub btnAdvanced_Click(sender As Object, e As EventArgs) Handles btnAdvanced.Click
        ShowAdvanced = Not ShowAdvanced
        AdjustFormWidth()

    End Sub

    ''' <summary>
    ''' TipText is the balloon body, while Text becomes the tray icon's hover text. The balloon is
    ''' requested for 5000 ms.
    ''' </summary>
    Private Sub ShowBalloonTip(ByVal Title As String, ByVal TipText As String, ByVal Text As String)
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ShowBalloonTip(Title, TipText, Text)
                      End Sub)
        Else
            NotifyIcon1.BalloonTipTitle = Title
            NotifyIcon1.BalloonTipText = TipText
            NotifyIcon1.Text = Text
            NotifyIcon1.Visible = True
            NotifyIcon1.ShowBalloonTip(5000)
        End If
    End Sub

    ''' <summary>
    ''' Although declared as CancelEventArgs, the legacy Closing event is raised with
    ''' FormClosingEventArgs, which carries CloseReason, on .NET; Mono raises it with plain
    ''' CancelEventArgs, and such a close counts as the user's. The question is asked only for a user
    ''' close or the tray menu. Shutdown sets DontWarnOnClose, so a close requested over the pipe
    ''' never asks.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim closingArgs = TryCast(e, FormClosingEventArgs)

        If Not Me.DontWarnOnClose AndAlso Not Me.client.Connected = OnlineClient.ConnectionStatus.Disconnected AndAlso (closingArgs Is Nothing OrElse closingArgs.CloseReason = CloseReason.UserClosing Or TrayShutdown) Then
            If MessageBox.Show(Me, "You are currently connected to the server. Are you sure you want to close the client? You will not be able to start LanteTix!", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                TrayShutdown = False
                e.Cancel = True
                Return
            End If
        End If

        ' From here on, every client event handler and AddLogMessage return early, so no
        ' background callback touches the form while it is closing.
        Me.IsShutdown = True

        ' With Remember unchecked, the stored username and password are wiped on exit.
        If Not cbRemember.Checked Then
            My.MySettings.Default.Username = ""
            My.MySettings.Default.Password = ""
            My.MySettings.Default.Remember = False
            My.MySettings.Default.Save()
        End If


        ' Releases the WCFListen thread so it drops its mutex and closes the pipe host.
        Me.wcfKillhandle.Set()

        If connectionStopper IsNot Nothing Then
            connectionStopper.Cancel()
        End If

        ' Polls every 50 ms for up to 500 ms so the cancelled client can log out. The form closes
        ' after that even if the client is not yet Disconnected.
        Dim sw = Stopwatch.StartNew()

        ' Wait until the client is actually disconnected, but force-close after at most 500ms.
        While sw.ElapsedMilliseconds < 500 AndAlso Not Me.client.Connected = OnlineClient.ConnectionStatus.Disconnected
            ' Yield to let other threads/processes do their things
            Thread.Yield()
            Thread.Sleep(50)
        End While
    End Sub

    Private Sub ShowClientToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowClientToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub CloseClientToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseClientToolStripMenuItem.Click
        ' The flag makes frmMain_Closing ask its question even though this close does not come
        ' from the title bar.
        TrayShutdown = True
        Me.Close()
    End Sub

    Private Sub btnCopyLog_Click(sender As Object, e As EventArgs) Handles btnCopyLog.Click
        ' The copy covers the whole log plus the last CmDust log, whatever text is currently
        ' selected.
        Dim logText = Me.tbLog.Text

        Try
            If Not String.IsNullOrEmpty(Me.lastCmDustLog) Then
                logText &= vbNewLine & vbNewLine & lastCmDustLog
            End If

            Clipboard.SetText(logText)
            MessageBox.Show(Me, "The content of the log and the last CmDust log was placed in the clipboard.", "Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Me, "Could not place the content of the log in the clipboard: " & ex.Message, "Failed to copy", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub client_LogUpdate(ByVal sender As Object, ByVal e As OnlineClient.LogUpdateEventArgs)
        AddLogMessage(e.Message)

    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub client_MessageReceived(ByVal sender As Object, ByVal e As OnlineClient.MessageReceivedEventArgs)
        ' client_LogUpdate has no such guard, but the AddLogMessage it calls checks IsShutdown
        ' itself.
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() client_MessageReceived(sender, e))
        Else
            AddLogMessage("Message received: " & e.Message)
            Dim msg = e.Message & vbNewLine & vbNewLine & "Find the message again under ""Advanced"""
            ShowBalloonTip("LanteTix Account: Message received", msg, msg)
        End If

    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub client_ConnectedChanged(ByVal sender As Object, ByVal e As OnlineClient.ConnectedStatusChangedEventArgs)
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() client_ConnectedChanged(sender, e))
        Else
            SetInterfaceStatus(e.NewStatus)
            SetTimeText()

            ' The condition reduces to the status being Connected while HideAfterConnect is set.
            ' That only happens for connects started through DoConnect.
            If e.NewStatus <> OnlineClient.ConnectionStatus.Disconnected AndAlso e.NewStatus = OnlineClient.ConnectionStatus.Connected AndAlso HideAfterConnect Then
                Me.WindowState = FormWindowState.Minimized
            End If
        End If

    End Sub

    Private Sub Client_IsReconnectingChanged(sender As Object, e As EventArgs)
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() Client_IsReconnectingChanged(sender, e))
        Else
            ' Update Connect button and other elements
            Me.SetInterfaceStatus(client.Connected)
        End If
    End Sub

    Private Sub client_GotRemoteVersion(sender As Object, e As OnlineClient.GotRemoteVersionEventArgs)
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() client_GotRemoteVersion(sender, e))
        Else
            ' A remote version that cannot be parsed gives Nothing, and CompareNewer then returns
            ' False, so the update icon is hidden.
            Dim newer = CompareNewer(GetVersion(e.RemoteVersion))

            If newer Then
                AddLogMessage("A new version of the Online Client is available at " & e.DownloadLink)
            End If

            ShowNewVersion(newer)
        End If
    End Sub

    Private Sub client_ConnectionStatusMessageChanged(sender As Object, e As OnlineClient.ConnectionStatusMessageChangedEventArgs)
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() client_ConnectionStatusMessageChanged(sender, e))
        Else
            ReactToMessage(e.NewStatusMessage)
        End If
    End Sub

    Private Sub SetTimeText()
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() SetTimeText())
        Else
            If Me.client.Connected = OnlineClient.ConnectionStatus.Connected Then
                If Me.client.IsUnlimitedAccount Then
                    Me.lblRemain.Text = "Unlimited"
                    Me.lblRemain2.Visible = False
                Else
                    ' More than one day left shows the total rounded to whole days, so 2.6 days
                    ' shows as "3 days". Otherwise hours and minutes are shown, for example "5h
                    ' 12min".
                    Dim ts = Me.client.TrialExpiry - DateTime.Now

                    If ts > TimeSpan.FromDays(1) Then
                        Me.lblRemain.Text = CInt(ts.TotalDays) & " days"
                    Else
                        Me.lblRemain.Text = $"{ts.Hours}h {ts.Minutes}min"
                    End If

                    Me.lblRemain2.Visible = True
                End If
            Else
                Me.lblRemain2.Visible = False
                Me.lblRemain.Text = ""
            End If
        End If
    End Sub

    Public Sub AddLogMessage(ByVal color As Color, ByVal msg As String)
        ' The public overloads always pass reportError = True, so a failure to append is logged
        ' once in red.
        AddLogMessage(color, msg, True)
    End Sub

    Public Sub AddLogMessage(ByVal msg As String)
        AddLogMessage(Color.Black, msg, True)
    End Sub

    Private Sub AddLogMessage(ByVal Color As Color, ByVal msg As String, ByVal reportError As Boolean)
        If IsShutdown Then Return

        ' The append is marshalled to the thread that owns tbLog, since callers include pool
        ' threads and the client's event threads.
        If Me.tbLog.InvokeRequired Then
            Me.tbLog.Invoke(Sub() AddLogMessage(Color, msg, reportError))
        Else
            Try
                ' Each line is stamped with the general date and time plus zero-padded
                ' milliseconds, for example "[01.02.2024 13:05:07.042] text".
                Dim m = "[" & DateTime.Now.ToString("G") & "." & DateTime.Now.Millisecond.ToString("000") & "] " & msg &
                       vbNewLine
                ' The appended range is selected by its start offset and length so only the new
                ' line is coloured. The caret is then moved to the last character so that
                ' ScrollToCaret shows the end of the log.
                Dim insertion = tbLog.TextLength
                tbLog.AppendText(m)
                tbLog.SelectionStart = insertion
                tbLog.SelectionLength = m.Length
                tbLog.SelectionColor = Color
                tbLog.SelectionStart = tbLog.Text.Length - 1
                tbLog.SelectionLength = 1

                tbLog.ScrollToCaret()
            Catch ex As ArgumentException
                ' The retry passes reportError = False, so a second failure is swallowed instead
                ' of recursing without end.
                If reportError Then AddLogMessage(Color.Red, "Failed to add message", False)
            End Try
        End If
    End Sub

    Private Sub SetInterfaceStatus(ByVal ConnectionStatus As OnlineClient.ConnectionStatus)
        If IsShutdown Then Return

        If Me.InvokeRequired Then
            Me.Invoke(Sub() SetInterfaceStatus(ConnectionStatus))
        Else
            ' While connected or connecting, the credential, IP and settings controls are locked.
            ' Disconnect stays usable when connected or while the client reports it is
            ' reconnecting.
            Dim blocked = ConnectionStatus = OnlineClient.ConnectionStatus.Connected Or ConnectionStatus = OnlineClient.ConnectionStatus.Connecting
            Me.btnConnect.Enabled = Not blocked
            Me.btnDisconnect.Enabled = ConnectionStatus = OnlineClient.ConnectionStatus.Connected OrElse Me.client.IsReconnecting
            Me.tbIP.Enabled = Not blocked
            Me.tbPassword.Enabled = Not blocked
            Me.tbUsername.Enabled = Not blocked
            Me.cbRemember.Enabled = Not blocked
            Me.BtnSettings.Enabled = Not blocked
            Me.btnSearchIP.Enabled = Not blocked

            If ConnectionStatus = OnlineClient.ConnectionStatus.Connected Then
                NotifyIcon1.Icon = My.Resources.brilato_On
                Me.Icon = My.Resources.brilato_On
                ShowBalloonTip("LanteTix Online Client", "Connected!", "LanteTix Online Client: Connected.")
                pbStatus.Image = My.Resources.brilato_On1
            ElseIf ConnectionStatus = OnlineClient.ConnectionStatus.Disconnected Then                         ' Disconnected
                NotifyIcon1.Icon = My.Resources.brilato_Off
                Me.Icon = My.Resources.brilato_Off

                ' A drop to Disconnected during an automatic reconnect updates the icons but shows
                ' no balloon.
                If Not Me.client.IsReconnecting Then
                    ShowBalloonTip("LanteTix Online Client", "Disconnected!", "LanteTix Online Client: Disconnected.")
                End If

                pbStatus.Image = My.Resources.brilato_Off1
            Else                                     ' Trying to connect
                NotifyIcon1.Icon = My.Resources.brilato_Wait
                Me.Icon = My.Resources.brilato_Wait
                NotifyIcon1.BalloonTipTitle = "LanteTix Online Client"
                NotifyIcon1.BalloonTipText = "Connecting..."
                NotifyIcon1.Text = "LanteTix Online Client: Connecting..."
                pbStatus.Image = My.Resources.brilato_Wait1
            End If
        End If
    End Sub

    Private Sub AdjustFormWidth()
        Using gfx = Me.CreateGraphics()
            If Not ShowAdvanced Then
                ' Widths are scaled from 96-DPI design pixels. At 144 DPI, the advanced width is
                ' 891 × 1.5 = 1336.5, which CInt rounds to 1336, and the compact margin is 6 × 1.5
                ' = 9 added to Border1's width.
                Me.ClientSize = New Size(Me.Border1.Width + CInt(6 * gfx.DpiX / 96), Me.ClientSize.Height)
            Else
                Me.ClientSize = New Size(CInt(891 * gfx.DpiX / 96), Me.ClientSize.Height)
                Me.btnAdvanced.ForeColor = Color.Black
            End If
        End Using
    End Sub

    Private Sub DoSaveSettings()

        ' Make a copy so that we have a snapshot of the settings at
        ' the moment (they could change while we save)
        Dim settingsToSave = New ConnectionSettings()
        ' The copy is encrypted and serialized, so the live settings object keeps the plain proxy
        ' password for use in connections.
        settings.ApplyTo(settingsToSave)

        If Not String.IsNullOrEmpty(settingsToSave.ProxySettings.Password) Then
            Try
                settingsToSave.ProxySettings.Password = CngPasswordStorage.EncryptText(SecretPassword, settingsToSave.ProxySettings.Password)
            Catch ex As Exception
                Dim exmsg = If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message)
                AddLogMessage(Color.Red, $"Failed to encrypt proxy password: {exmsg}")
                ' If encryption fails, an empty proxy password is stored rather than the plain
                ' one.
                settingsToSave.ProxySettings.Password = String.Empty
            End Try
        End If

        Dim xmlS = New XmlSerializer(GetType(ConnectionSettings))
        Dim xmlString As String

        Using sw As New StringWriter()
            xmlS.Serialize(sw, settingsToSave)
            xmlString = sw.ToString()
        End Using

        ' The whole ConnectionSettings object is stored as one XML string setting, which
        ' LoadSettings reads back.
        My.Settings.ConnectionSettings = xmlString
        My.Settings.Save()
    End Sub

    Private Sub LoadSettings()
        Dim loadedSettings As ConnectionSettings

        'Migration: There are no connection settings stored yet, create new ones with default settings
        If String.IsNullOrEmpty(My.Settings.ConnectionSettings) Then
            ' With no stored XML, fresh defaults are built, DefaultServer and DefaultPort are
            ' filled in where the new object has an empty server or a port of 1, and the result is
            ' saved straight away.
            loadedSettings = New ConnectionSettings()

            If String.IsNullOrEmpty(loadedSettings.Server) Then
                loadedSettings.Server = DefaultServer
            End If

            If loadedSettings.Port = 1 Then
                loadedSettings.Port = DefaultPort
            End If

            loadedSettings.ApplyTo(settings)
            DoSaveSettings()
            AddLogMessage("Settings have been reset!")
            Return
        End If

        Dim xmlS = New XmlSerializer(GetType(ConnectionSettings))
        Dim settingsString = My.Settings.ConnectionSettings

        Using sreader = New StringReader(settingsString)

            ' CanDeserialize consumes the reader, so this check uses its own StringReader and a
            ' fresh one is opened below for the real read.
            Using reader = System.Xml.XmlReader.Create(sreader)
                If Not xmlS.CanDeserialize(reader) Then
                    ' Migration: If everything else fails, we have done something severly wrong
                    ' but definitely didn't keep the backwards compatibility before it came under
                    ' stress. Maybe restart the client and give it another try?
                    ' This situation is probably unrecoverable for the user.
                    Return
                End If
            End Using
        End Using

        Using sreader = New StringReader(settingsString)
            ' Migration: Perhaps we changed to a fundamentally different serialization format
            ' (e.g. new serializer class or using DataContractSerializer instead of XmlSerializer)

            Dim deserialized = xmlS.Deserialize(sreader)

            If deserialized Is Nothing Then
                Return
            End If

            loadedSettings = DirectCast(deserialized, ConnectionSettings)
        End Using

        loadedSettings.ApplyTo(settings)

        ' The stored proxy password is ciphertext written by DoSaveSettings. It is decrypted into
        ' the live settings only, and a decryption failure blanks it.
        If Not String.IsNullOrEmpty(loadedSettings.ProxySettings.Password) Then
            Try
                settings.ProxySettings.Password =
                    CngPasswordStorage.DecryptText(SecretPassword, loadedSettings.ProxySettings.Password)
            Catch ex As Exception
                settings.ProxySettings.Password = String.Empty
                Dim exmsg = If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message)
                AddLogMessage(Color.Red, $"Failed to decrypt proxy password. Password reset: {exmsg}")
            End Try
        End If
    End Sub

    Private Sub SaveCredentials()
        If cbRemember.Checked Then
            SavePassword(tbPassword.Text)
            My.MySettings.Default.Username = tbUsername.Text
        Else
            My.MySettings.Default.Password = ""
            My.MySettings.Default.Username = ""
        End If
        My.MySettings.Default.Remember = cbRemember.Checked
        My.MySettings.Default.Save()
    End Sub

    Private Sub Border1_Paint(sender As Object, e As PaintEventArgs) Handles Border1.Paint
        ' A 4-pixel pen drawn 1 pixel inside the bounds paints a diagonal blue gradient frame
        ' around Border1.
        Using myBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Border1.Width, Border1.Height), Color.MediumBlue, Color.LightBlue), myPen = New Pen(myBrush, 4)
            e.Graphics.DrawRectangle(myPen, 1, 1, Border1.Width - 2, Border1.Height - 2)
        End Using
    End Sub

    Private Function GetVersion(ByVal verstring As String) As Integer()

        If String.IsNullOrEmpty(verstring) Then Return Nothing

        Dim arr = verstring.Split("."c)

        If arr Is Nothing OrElse arr.Count = 0 Then Return Nothing

        If arr.Any(Function(s)
                       Dim i As Integer = 0
                       Return Not Integer.TryParse(s, i)
                   End Function) Then
            Return Nothing
        End If

        Dim buffer As Integer() = New Integer(arr.Count - 1) {}

        For i = 0 To arr.Count - 1
            buffer(i) = CInt(arr(i))
        Next

        Return buffer
    End Function

    Private Function CompareNewer(ByVal remoteversion As Integer()) As Boolean
        Dim localversion As Integer() = GetVersion(Application.ProductVersion)

        If (remoteversion Is Nothing) OrElse Not (remoteversion.Count = localversion.Count) Then
            Return False
        End If

        Dim outerSeen As Boolean = False

        For i = 0 To localversion.Count - 1

            If (localversion(i) > remoteversion(i)) Then
                outerSeen = True
            End If

            If (localversion(i) < remoteversion(i)) AndAlso Not outerSeen Then Return True
        Next

        Return False
    End Function

    Private Sub ShowNewVersion(ByVal status As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ShowNewVersion(status))
        Else
            ' The image is set on every call, and only Visible depends on the result.
            pbUpdateAvailable.Image = My.Resources.TrialUpdate
            Me.pbUpdateAvailable.Visible = status
        End If
    End Sub

    ''' <summary>
    ''' Each failed connect result restores the window and shows one warning. Results not listed
    ''' here, including success, show nothing.
    ''' </summary>
    Private Sub ReactToMessage(ByVal msg As OnlineClient.ConnectionResult)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ReactToMessage(msg))
        Else
            If msg = OnlineClient.ConnectionResult.WrongAuthentication Then
                Me.WindowState = FormWindowState.Normal
                ' If the form is already disposed, no owner is passed to MessageBox.
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The username and/or password was wrong.",
                                "Authentication failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf msg = OnlineClient.ConnectionResult.Occupied Then

                Me.WindowState = FormWindowState.Normal
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The account is currently occupied by other users.",
                                "Account occupied", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ElseIf msg = OnlineClient.ConnectionResult.Expired Then
                Me.WindowState = FormWindowState.Normal
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The usage period of this account has expired.",
                                "Account expired", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf msg = OnlineClient.ConnectionResult.IPWrong Then
                Me.WindowState = FormWindowState.Normal
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The supplied IP is wrong. Please check Step 1.",
                                "IP Format wrong", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf msg = OnlineClient.ConnectionResult.Error Then
                Me.WindowState = FormWindowState.Normal
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me),
                                "An error occured during the connection. Please check the Advanced tab and/or try again.", "Connection failed", MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            ElseIf msg = OnlineClient.ConnectionResult.Blocked Then
                Me.WindowState = FormWindowState.Normal
                MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The connection was blocked, e.g. you may not have any valid licenses. If the problem persists, please contact Fabrikam Scientific.",
                                "Account blocked", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End If
    End Sub

    Public Function GetConnectedStatus() As String Implements IOnlineClient.GetConnectedStatus
        ' Pipe callers get Nothing unless fully connected; otherwise the open group values are
        ' joined with commas, for example "3,7".
        If Me.client.Connected <> OnlineClient.ConnectionStatus.Connected Then
            Return Nothing
        Else
            Return String.Join(",", Me.client.OpenGroups.Select(Function(i) i.ToString()).ToArray())
        End If
    End Function

    Private Sub WCFListen()
        Dim address As String = "net.pipe://localhost/LanteTix_OnlineClient/LanteTix_OnlineClient"
        Dim serviceUri As New Uri(address)
        Dim host As ServiceHost = Nothing

        Try
            Dim binding = OnlineClientProxy.GetDefaultBinding()
            ' The service host wraps this form instance. This relies on the single-instance
            ' ServiceBehavior on the class.
            host = New ServiceHost(Me, serviceUri)

            host.AddServiceEndpoint(GetType(IOnlineClient), binding, address)

            host.Open()

            ' The named mutex is owned for as long as the host stays open. Its Global\ name makes
            ' it visible across sessions, and it is released when wcfKillhandle is signalled on
            ' close.
            Using instanceMutex As New Mutex(True, "Global\RXTWCF_a3708232-9a6a-4225-99a2-93e45fd833c8")
                Me.wcfKillhandle.WaitOne()
                instanceMutex.Close()
            End Using

        Catch aiu As AddressAlreadyInUseException
            ' The error is shown on the UI thread when possible, because this method runs on a
            ' pool thread.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() MessageBox.Show(Me, aiu.ToString(), "An error occured while starting the WCF service"))
            Else
                MessageBox.Show(Me, aiu.ToString(), "An error occured while starting the WCF service")
            End If

        Catch ex As Exception
            If Me.InvokeRequired Then
                Me.Invoke(Sub() MessageBox.Show(Me, ex.ToString(), "An error occured while starting the WCF service"))
            Else
                MessageBox.Show(Me, ex.ToString(), "An error occured while starting the WCF service")
            End If

        Finally
            If Not host Is Nothing Then
                Try
                    ' Errors from closing the host are ignored, since the form is already closing
                    ' at this point.
                    host.Close()
                Catch ex As Exception

                End Try
            End If
        End Try
    End Sub

    Public Sub Shutdown() Implements IOnlineClient.Shutdown
        ' Pipe calls arrive on service threads, so the request is replayed on the UI thread before
        ' it touches the form or the client.
        If Me.InvokeRequired Then
            Me.Invoke(Sub() Shutdown())
        Else
            ' Log out automatically if the client is connected
            If Not Me.client.Connected = OnlineClient.ConnectionStatus.Disconnected Then
                ' Close the connection, e.g. log out
                If connectionStopper IsNot Nothing Then
                    connectionStopper.Cancel()
                End If

                ' This uses the same 500 ms bounded wait as frmMain_Closing. Without it the logout
                ' could be cut short by the close that follows.
                Dim sw = Stopwatch.StartNew()

                ' Wait until the client is actually disconnected, but force-close after at most 500ms.
                While sw.ElapsedMilliseconds < 500 AndAlso Not Me.client.Connected = OnlineClient.ConnectionStatus.Disconnected
                    ' Yield to let other threads/processes do their things
                    Thread.Yield()
                    Thread.Sleep(50)
                End While

                NotifyIcon1.Icon = My.Resources.brilato_Off
                Me.Icon = My.Resources.brilato_Off
                ShowBalloonTip("LanteTix Online Client", "Disconnected!", "LanteTix Online Client: Disconnected.")
            End If

            ' The client has already been disconnected on request, so the close question is
            ' skipped.
            Me.DontWarnOnClose = True
            Me.Close()
        End If

    End Sub

    Public Sub DoConnect(ByVal username As String, ByVal Password As String) Implements IOnlineClient.DoConnect
        If Me.InvokeRequired Then
            ' Wait for a running IP lookup here, so that Connect does not block the UI thread
            ' that the lookup needs to finish.
            ConnectingWaitHandle.WaitOne()
            Me.Invoke(Sub() DoConnect(username, Password))
            Return
        End If
        ' A pipe-driven connect reports an existing connection in a message box rather than
        ' replacing it.
        If Not Me.client.Connected = OnlineClient.ConnectionStatus.Disconnected Then
            MessageBox.Show(Me, "The LanteTix Online Client is already connected! If you still can't access the license, please refer to the FAQ at www.fabrikam.example/lantetix-online-guide or contact Fabrikam Scientific.", "Already connected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Me.tbUsername.Text = username
        Me.tbPassword.Text = Password
        ' The window minimizes once the connection succeeds; see client_ConnectedChanged.
        Me.HideAfterConnect = True
        Connect()
    End Sub


    Private Sub DoShowWindow()
        Me.WindowState = FormWindowState.Normal

        ' Switching TopMost on and off around Activate brings the window in front of other
        ' applications without leaving it pinned on top.
        Me.TopMost = True
        Me.Activate()
        Me.TopMost = False
    End Sub

    Public Sub ShowWindow() Implements IOnlineClient.ShowWindow
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ShowWindow())
        Else
            DoShowWindow()
        End If
    End Sub

    Private Sub BtnSettings_Click(sender As Object, e As EventArgs) Handles BtnSettings.Click
        Using settingsForm = New ConnectionSettingsForm
            ' The dialog receives the live settings object, but changes are copied back and saved
            ' only when the dialog returns OK.
            settingsForm.ConnectionSettings = settings

            If (settingsForm.ShowDialog(Me) = DialogResult.OK) Then
                settingsForm.ApplyTo(settings)
                DoSaveSettings()
            End If
        End Using
    End Sub

    Private Sub tbLog_KeyDown(sender As Object, e As KeyEventArgs) Handles tbLog.KeyDown
        ' Ctrl+C in the log always copies the whole log plus the last CmDust log, replacing the
        ' normal copy of the selection. Clipboard errors are ignored silently here, unlike the
        ' copy button.
        If (e.Control AndAlso (e.KeyCode = Keys.C)) Then
            e.Handled = True

            Dim logText = Me.tbLog.Text

            Try
                If Not String.IsNullOrEmpty(Me.lastCmDustLog) Then
                    logText &= vbNewLine & vbNewLine & lastCmDustLog
                End If

                Clipboard.SetText(logText)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The barrier after the read keeps later reads and writes from being reordered before it.
    ''' Passing the field ByRef reads the field itself rather than a copy.
    ''' </summary>
    Public Function VolatileRead(Of T)(ByRef Address As T) As T
        Dim value As T = Address
        Thread.MemoryBarrier()
        Return value
    End Function

    ''' <summary>
    ''' The barrier before the write makes earlier writes visible to other threads before the new
    ''' value is seen.
    ''' </summary>
    Public Sub VolatileWrite(Of T)(ByRef Address As T, ByVal Value As T)
        Thread.MemoryBarrier()
        Address = Value
    End Sub

#Region "Tests"

    Public Async Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The automatic public-IP lookup runs only on the first Shown event.
        If IsStartup Then
            Await UpdatePublicIP()
        End If
        IsStartup = False
    End Sub

    Private Async Sub btnRunTests_Click(sender As Object, e As EventArgs) Handles btnRunTests.Click
        Await RunAllTests()
    End Sub

    Private Async Function RunAllTests() As Task
        Dim CmDustLog As String = Nothing
        Dim solutions As List(Of TestProblem)
        Dim testRunner As Tests
        ' Output from the previous run is discarded so the result dialog shows only this run.
        testCollection.Clear()

        Dim waitDialog As New PleaseWaitDialog()
        testRunner = New Tests(settings, AddressOf CollectLog)

        Try
            ' The main form is disabled during the run and re-enabled in Finally, even if a test
            ' throws.
            Me.Enabled = False
            waitDialog.StartPosition = FormStartPosition.Manual
            ' Centres the wait dialog over the form. For example, a form at X = 100 and 800 wide
            ' with a dialog 300 wide gives X = 100 + 400 - 150 = 350.
            waitDialog.Location = New Point(Me.Location.X + Me.Width \ 2 - waitDialog.Width \ 2, Me.Location.Y + Me.Height \ 2 - waitDialog.Height \ 2)
            waitDialog.Show(Me)
            Me.btnRunTests.Text = "Please wait..."
            Me.btnRunTests.Enabled = False

            ' The test runner takes server and port from the live settings at the moment the run
            ' starts.
            testRunner.SelectedPort = Me.settings.Port
            testRunner.SelectedServer = Me.settings.Server

            Await Task.Run(Sub() testRunner.RunTests())

            Dim simplifiedSettings = New ConnectionSettings()
            settings.ApplyTo(simplifiedSettings)
            ' The proxy password is blanked on the copy before it is serialized into the shareable
            ' log.
            simplifiedSettings.ProxySettings.Password = String.Empty

            Dim xmlS = New XmlSerializer(GetType(ConnectionSettings))
            Dim settingsXml As String

            Using sw As New StringWriter()
                xmlS.Serialize(sw, simplifiedSettings)
                settingsXml = sw.ToString()
            End Using

            ' The settings XML is Base64-encoded from UTF-8 so it pastes into the copied log as a
            ' single line.
            settingsXml = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(settingsXml))

            CollectLog("Collecting connection settings...")
            CollectLog("Connection settings will be included when this log is copied.")

            CollectLog("Generating CmDust Log...")
            ' Get CmDustLog after connecting, so that we get all FlexID entries
            CmDustLog = Await Task.Run(AddressOf GetCmDustLog)
            CmDustLog &= Environment.NewLine & "Connection settings:" & Environment.NewLine & settingsXml
            ' Stored so that the copy button and Ctrl+C include the dump and the encoded settings.
            Me.lastCmDustLog = CmDustLog
            CollectLog("Generated CmDust Log. It will be included when this log is copied.")

            testCollection.AppendLine(CmDustLog)

        Finally
            Me.btnRunTests.Text = "Run Tests"
            Me.btnRunTests.Enabled = True
            Me.Enabled = True
            waitDialog.Close()
            waitDialog.Dispose()
        End Try

        ' The solutions are gathered after Finally has restored the UI. If a test threw, this
        ' point is never reached and no result dialog appears.
        solutions = testRunner.GetSolutions()

        Using trd = New TestResultDialog()
            trd.SetData(Me.testCollection, solutions)
            trd.ShowDialog(Me)
        End Using
    End Function

    ' ReSharper disable once InconsistentNaming
    Private Async Sub btnResetCodemeter_Click(sender As Object, e As EventArgs) Handles btnResetCodemeter.Click
        AddLogMessage("Starting Codemeter Reset...")

        Dim startInfo As New ProcessStartInfo()
        ' The executable restarts itself with /restartcm under the "runas" verb, which asks
        ' Windows for elevation.
        startInfo.FileName = System.Reflection.Assembly.GetExecutingAssembly().Location()
        startInfo.Arguments = "/restartcm"
        startInfo.Verb = "runas"

        Dim resetProcess As Process
        Try
            resetProcess = Process.Start(startInfo)
        Catch ex As Win32Exception
            AddLogMessage(Color.Red, "The Codemeter reset process could not be started: " & ex.Message)
            Return
        End Try
        AddLogMessage("Waiting for the reset process...")

        ' Waiting on a pool thread keeps the form responsive while the elevated process runs.
        Await Task.Run(Sub() resetProcess.WaitForExit())

        ' Exit codes 0 to 3 are mapped to messages. Any other code produces no further log line.
        If resetProcess.ExitCode = 0 Then         ' Success
            AddLogMessage("Resetting Codemeter was successful.")
        ElseIf resetProcess.ExitCode = 1 Then         ' Failed to stop codemeter
            AddLogMessage("The Codemeter service could not be stopped.")
        ElseIf resetProcess.ExitCode = 2 Then     ' Failed to restart codemeter
            AddLogMessage("The Codemeter service could not be restarted.")
        ElseIf resetProcess.ExitCode = 3 Then     ' Exception while resetting codemeter
            AddLogMessage("An error occured while restarting the Codemeter service. You can check the event log for further details.")
        End If


    End Sub

#End Region

#Region "Connection Help"


    Private Async Sub btnSearchIP_Click(sender As Object, e As EventArgs) Handles btnSearchIP.Click
        Await UpdatePublicIP()
    End Sub

    Private Async Function UpdatePublicIP() As Task

        ' A fixed IP in the settings replaces the lookup and is shown directly, without touching
        ' ConnectingWaitHandle.
        If Not String.IsNullOrEmpty(settings.FixedIPToOpen) Then
            tbIP.Text = settings.FixedIPToOpen
            Return
        End If

        Dim ipToOpen As String = ""
        tbIP.Enabled = False
        btnSearchIP.Enabled = False
        btnConnect.Enabled = False
        ' Resetting the handle makes Connect and DoConnect wait until this lookup has written its
        ' result into tbIP.
        ConnectingWaitHandle.Reset()
        Await Task.Run(Sub() ipToOpen = FindPublicIP.GetPublicIP(settings.FindIPMode))
        btnConnect.Enabled = True
        tbIP.Enabled = True
        btnSearchIP.Enabled = True
        ' A lookup that returns Nothing shows "---", which Connect treats as an invalid IP.
        tbIP.Text = If(ipToOpen, "---")
        ' The handle is set only after tbIP holds the result, so a waiting connect reads the final
        ' value.
        ConnectingWaitHandle.Set()
    End Function

    Private Async Function DoRunConnectionHelp() As Task

        DoShowWindow()

        ' The advanced panel is opened so the test output and the log are visible while the tests
        ' run.
        Me.ShowAdvanced = True
        AdjustFormWidth()

        Await RunAllTests()
    End Function

    Public Async Sub ShowConnectionHelp() Implements IOnlineClient.ShowConnectionHelp
        If Me.InvokeRequired Then
            ' Invoke returns as soon as the async call reaches its first Await, so the pipe caller
            ' does not wait for the tests to finish.
            Me.Invoke(Sub() ShowConnectionHelp())
        Else
            Await DoRunConnectionHelp()
        End If
    End Sub

    Private Async Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Await DoRunConnectionHelp()
    End Sub

#End Region

End Class
End Namespace
