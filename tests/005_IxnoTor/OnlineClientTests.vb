Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports IxnoTor
Imports Xunit

' The jobs of the Online Client (005), each through the program's own code. The stand-in relay
' runs on loopback and refuses every login.
Public Class OnlineClientTests

    Private Const WcfMutex = "Global\RXTWCF_a3708232-9a6a-4225-99a2-93e45fd833c8"

    Private Shared Function Member(o As Object, name As String) As Object
        Dim t = o.GetType()
        Dim f = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Run(o As Object, name As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>Pumps the UI thread until the condition holds or 30 s have passed.</summary>
    Private Shared Sub PumpUntil(condition As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        While Not condition() AndAlso sw.Elapsed < TimeSpan.FromSeconds(30)
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>WCFListen holds its mutex while the service host is open.</summary>
    Private Shared Function WcfHostOpen() As Boolean
        Dim m As Mutex = Nothing
        If Not Mutex.TryOpenExisting(WcfMutex, m) Then Return False
        m.Dispose()
        Return True
    End Function

    ''' <summary>Shows a main form and waits until its WCF host is open.</summary>
    Private Shared Function ShowMain() As frmMain
        Dim form As New frmMain()
        form.Show()
        PumpUntil(AddressOf WcfHostOpen)
        Return form
    End Function

    ''' <summary>Closing releases the WCF host before the next form opens one.</summary>
    Private Shared Sub CloseMain(form As frmMain)
        If Not form.IsDisposed Then form.Close()
        Dim sw = Stopwatch.StartNew()
        PumpUntil(Function() sw.ElapsedMilliseconds > 500)
    End Sub

    ''' <summary>Signs in at a relay on loopback; returns the client and the relay's refusals.</summary>
    Private Shared Function SignIn(certificate As X509Certificate2, log As List(Of String), refused As List(Of String)) As OnlineClient
        Dim relay As New LicenceRelay.RelayServer(0, certificate)
        AddHandler relay.Refused, Sub(u) refused.Add(u)
        relay.Start()
        Try
            Dim client As New OnlineClient()
            AddHandler client.LogUpdate, Sub(s, e) log.Add(e.Message)
            Dim settings As New ConnectionSettings With {.Server = "localhost", .Port = relay.Port}
            Dim cred As New UserCredentials With {.Username = "demo", .Password = "secret", .IPToOpen = "203.0.113.7"}
            client.Connect(cred, settings, CancellationToken.None)
            Return client
        Finally
            relay.Stop()
        End Try
    End Function

    <Fact>
    Public Sub SignIn_IsRefusedByTheRelay()
        Dim log As New List(Of String), refused As New List(Of String)
        Dim client = SignIn(Nothing, log, refused)
        ' The TLS handshake passed the root check, then the relay answered NOTAUTHENTICATED.
        Assert.Equal(OnlineClient.ConnectionResult.WrongAuthentication, client.LastConnectionResult)
        Assert.Equal(OnlineClient.ConnectionStatus.Disconnected, client.Connected)
        Assert.Contains("Connection attempt failed: Login credentials are wrong", log)
        Assert.Equal({"demo"}, refused)
    End Sub

    <Fact>
    Public Sub SignIn_ACertificateNotSignedByTheShippedRoot_IsRefusedBeforeLogin()
        Dim foreign As New X509Certificate2(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(OnlineClientTests).Assembly.Location), "Data", "foreign.pfx"), "")
        Dim log As New List(Of String), refused As New List(Of String)
        Dim client = SignIn(foreign, log, refused)
        Assert.Equal(OnlineClient.ConnectionResult.Error, client.LastConnectionResult)
        Assert.Contains(log, Function(l) l.StartsWith("Server certificate could not be validated"))
        Assert.Empty(refused)
    End Sub

    <Fact>
    Public Sub WcfService_HostOpens_ReportsNoGroups_AndShutsDownTheForm()
        Dim form = ShowMain()
        Assert.True(WcfHostOpen())
        Assert.Null(form.GetConnectedStatus())
        Dim shutdown = Task.Run(Sub() form.Shutdown())
        PumpUntil(Function() shutdown.IsCompleted AndAlso form.IsDisposed)
        Assert.True(form.IsDisposed)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub PublicIP_FixedIPFromTheSettingsWins_ElseTheLookupOrDashes()
        Dim form = ShowMain()
        Try
            Dim settings = CType(Member(form, "settings"), ConnectionSettings)
            Dim tbIP = CType(Member(form, "tbIP"), TextBox)
            settings.FixedIPToOpen = "203.0.113.7"
            Run(form, "UpdatePublicIP")
            Assert.Equal("203.0.113.7", tbIP.Text)

            settings.FixedIPToOpen = ""
            Dim lookup = CType(Run(form, "UpdatePublicIP"), Task)
            PumpUntil(Function() lookup.IsCompleted)
            Dim ip As Net.IPAddress = Nothing
            Assert.True(tbIP.Text = "---" OrElse Net.IPAddress.TryParse(tbIP.Text, ip), tbIP.Text)
        Finally
            CloseMain(form)
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionSettings_EditedInTheDialog_AreThereAfterARestart()
        Dim first = ShowMain()
        Try
            Dim settings = CType(Member(first, "settings"), ConnectionSettings)
            Using dialog As New ConnectionSettingsForm()
                dialog.ConnectionSettings = New ConnectionSettings With {.Server = "localhost", .Port = 4711, .PortCheckScheme = "http", .PortCheckURL = "portcheck.test"}
                dialog.ApplyTo(settings)
            End Using
            Run(first, "DoSaveSettings")
        Finally
            CloseMain(first)
        End Try
        Dim restarted = ShowMain()
        Dim loaded = CType(Member(restarted, "settings"), ConnectionSettings)
        Try
            Assert.Equal("localhost", loaded.Server)
            Assert.Equal(4711, loaded.Port)
            Assert.Equal("http", loaded.PortCheckScheme)
            Assert.Equal("portcheck.test", loaded.PortCheckURL)
        Finally
            Call New ConnectionSettings().ApplyTo(loaded)
            Run(restarted, "DoSaveSettings")
            CloseMain(restarted)
        End Try
    End Sub

    <Fact>
    Public Sub RunTests_ReadsTheFirewallRules_AndShowsProblemsAndSolutions()
        ' Late bound: the firewall interfaces are embedded interop types of 005.
        Dim rule As Object = New HNetCfg.FwRule()
        rule.Name = "Block relay" : rule.Enabled = True : rule.Action = 0 : rule.RemotePorts = "80,57342"
        HNetCfg.FwPolicy2.HeldRules.Add(rule)
        Try
            Dim log As New Text.StringBuilder
            Dim settings As New ConnectionSettings With {.Server = "localhost", .PortCheckScheme = "http", .PortCheckURL = "localhost"}
            Dim runner As New Tests(settings, Sub(c, s) log.AppendLine(s)) With {.SelectedServer = "localhost", .SelectedPort = 57342}
            runner.RunTests()
            Dim problems = runner.GetSolutions()
            Assert.Contains(problems, Function(p) p.Problem = "Found possibly problematic firewall rules: Block relay")
            Assert.Contains(problems, Function(p) p.Problem.StartsWith("Failed to connect to a server on port 22350"))
            Assert.Contains("=== Tests finished ===", log.ToString())

            Using dialog As New TestResultDialog()
                dialog.SetData(log, problems)
                Dim tree = CType(dialog.Controls.Find("TreeView1", True).Single(), TreeView)
                Assert.Equal(problems.Select(Function(p) p.Problem), tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                Assert.Equal(problems(0).Solution, tree.Nodes(0).Nodes(0).Text)
            End Using
        Finally
            HNetCfg.FwPolicy2.HeldRules.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub ResetCodemeter_WithoutTheService_EndsWithExitCode3()
        Using form As New frmResetCM With {.DoDoReset = True}
            form.Show()
            PumpUntil(Function() Environment.ExitCode <> 0)
            Dim code = Environment.ExitCode
            Environment.ExitCode = 0
            Assert.Equal(3, code)
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedWidensTheForm_TrayIconIsSet_CtrlCCopiesTheLog()
        Dim form = ShowMain()
        Try
            Dim narrow = form.ClientSize.Width
            CType(Member(form, "btnAdvanced"), Button).PerformClick()
            Assert.True(form.ClientSize.Width > narrow)
            Assert.NotNull(CType(Member(form, "NotifyIcon1"), NotifyIcon).Icon)

            Dim tbLog = CType(Member(form, "tbLog"), RichTextBox)
            form.AddLogMessage("copy me")
            Run(form, "tbLog_KeyDown", tbLog, New KeyEventArgs(Keys.Control Or Keys.C))
            Assert.Contains("copy me", Clipboard.GetText())
        Finally
            CloseMain(form)
        End Try
    End Sub
End Class
