' Runs a fixed series of network and configuration checks for reaching the license server, and
' collects every failure as a problem with a suggested solution. RunTests clears the shared
' problem list and calls each check in turn. Each check logs through the colour logger and records
' failures with AddProblem. Each check catches its own exceptions, so one failing check does not
' stop the later ones. SelectedServer and SelectedPort should be set before RunTests, because the
' first check compares them with the defaults and resolves SelectedServer; the port probes take
' their scheme and host from settings.
Namespace IxnoTor
Public Class Tests
    ''' <summary>
    ''' Shared accumulator for every check; entries stay in the order the checks added them.
    ''' </summary>
    Private ReadOnly problems As New List(Of TestProblem)

    Private ReadOnly settings As ConnectionSettings
    Private ReadOnly colorLogger As Action(Of Color, String)

    ''' <summary>
    ''' The default host and port are compared with the selection, pinged, probed over HTTP and
    ''' searched for in firewall rules.
    ''' </summary>
    Private Const DefaultServer As String = "dongle.licensing.example"
    Private Const DefaultPort As Integer = 57342
    ''' <summary>
    ''' If this is never set it stays Nothing, so it counts as non-standard; the DNS lookup then
    ''' throws and is reported through the catch as an address error.
    ''' </summary>
    Public Property SelectedServer As String
    Public Property SelectedPort As Integer

    Public Sub New(settings as ConnectionSettings, logger As Action(Of Color, String))
        colorLogger = logger
        Me.settings = settings
    End Sub

    Private Sub Logger(s As String)
        colorLogger.Invoke(Color.Black, s)
    End Sub

    Private Sub AddProblem(problem As String, solution As String)
        problems.Add(New TestProblem(problem, solution))
    End Sub

    ''' <summary>
    ''' Returns the live list rather than a copy, so the next RunTests call clears what the caller
    ''' holds.
    ''' </summary>
    Public Function GetSolutions() As List(Of TestProblem)
        Return problems
    End Function

    Public Sub RunTests()
        Logger("=== Beginning tests ===")
        ' Clearing first keeps repeated runs from piling up earlier results.
        problems.Clear()
        CheckServernameAndPort()

        TestWindowsFirewall()
        TestCodemeterList()
        DNSGoogle()
        LoadGoogle()
        PingServer()
        TestProxySettings()
        RunPortQuizzes()

        Logger("=== Tests finished ===")


        ' Problems and solutions are printed in two separate passes over the same list, so the nth
        ' solution line belongs to the nth problem line.
        If problems.Count > 0 Then
            Logger("=== IDENTIFIED PROBLEMS: ===")
            For Each Problem In problems
                colorLogger.Invoke(Color.Red, " > " & Problem.Problem)
            Next
        Else
            Logger("=== NO PROBLEMS FOUND ===")
        End If

        If problems.Count > 0 Then
            Logger("=== POSSIBLE SOLUTIONS: ===")
            For Each Problem In problems
                colorLogger.Invoke(Color.ForestGreen, " > " & Problem.Solution)
            Next
        End If


    End Sub

    Public Sub CheckServernameAndPort()

        ' One problem covers either mismatch. For example, the default server with port 8080 is
        ' still reported, even though only the selected name is resolved in the Else branch.
        Dim nonStandardSelected As Boolean = SelectedServer <> DefaultServer
        If nonStandardSelected Or SelectedPort <> DefaultPort Then
            AddProblem("A non-standard server name or port is selected.", "Click the ""Default"" button next to ""Server and Port"" in the ""Advanced"" section")
        End If
        Try
            If nonStandardSelected Then
                ' With a custom server, both the custom and the default host are resolved, so the
                ' log shows whether only the custom entry fails.
                Dim addresses() = System.Net.Dns.GetHostAddresses(SelectedServer)
                If addresses.Count = 0 Then
                    AddProblem("Failed to find any addresses for selected server: '" & SelectedServer & "'", "Check that the custom server entry is correct or try to click the 'Default' button in the Advanced>Settings section.")
                Else
                    Logger("Retrieved addresses for selected server:")
                    For i = 0 To addresses.Count - 1
                        Dim addr = addresses(i)
                        Logger(String.Format("{0}.: {1} - {2}", i + 1, addr, BitConverter.ToString(addr.GetAddressBytes())))
                    Next
                End If

                Dim defaultAddresses = System.Net.Dns.GetHostAddresses(DefaultServer)
                If defaultAddresses.Count = 0 Then
                    AddProblem("Failed to find any addresses for the default server: '" & DefaultServer & "'", "This may indicate network issues, but may be ignored if the custom server is correct")
                Else
                    Logger("Retrieved addresses for default server:")
                    For i = 0 To defaultAddresses.Count - 1
                        Dim addr = defaultAddresses(i)
                        Logger(String.Format("{0}.: {1} - {2}", i + 1, addr, BitConverter.ToString(addr.GetAddressBytes())))
                    Next
                End If
            Else
                Dim addresses() = System.Net.Dns.GetHostAddresses(SelectedServer)
                If addresses.Count = 0 Then
                    AddProblem("Failed to find any addresses for the server: '" & SelectedServer & "'", "Check general network connectivity")
                Else
                    Logger("Retrieved addresses for default server:")
                    For i = 0 To addresses.Count - 1
                        Dim addr = addresses(i)
                        Logger(String.Format("{0}.: {1} - {2}", i + 1, addr, BitConverter.ToString(addr.GetAddressBytes())))
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any lookup exception, such as an unknown host, ends the remaining lookups in this
            ' block and becomes a single problem.
            AddProblem("Error while trying to get server addresses: '" & ex.Message & "'", "This may indicate network issues")
        End Try
    End Sub

    Public Sub LoadGoogle()
        Logger("Testing HTTP connection to www.google.com")
        ' Stays False on an exception or on Nothing content; either way exactly one problem is
        ' added after the Try.
        Dim success As Boolean = False
        Try
            Using Client As New System.Net.WebClient
                Dim content As String = Client.DownloadString("http://www.google.com")
                If content Is Nothing Then
                    Logger("Failed to download the site: Null")
                Else
                    success = True
                    Logger("Successfully downloaded the site.")
                End If
            End Using
        Catch ex As Exception
            Logger("Error downloading the site: " & ex.Message)
        End Try
        If Not success Then
            AddProblem("A simple HTTP page could not be downloaded from the internet.", "Check if your overall internet connection is established")
        End If
    End Sub

    Public Sub DNSGoogle()
        Logger("Retrieving Google DNS Entry")
        Dim success As Boolean = False
        Try
            Dim addresses() As System.Net.IPAddress = System.Net.Dns.GetHostAddresses("www.google.com")
            ' Only the first returned address is logged; success only needs at least one.
            If addresses Is Nothing OrElse addresses.Count = 0 Then
                Logger("Failed to retrieve any addresses!")
            Else
                success = True
                Logger("Addresses retrieved successfully: " & addresses(0).MapToIPv4.ToString)
            End If
        Catch ex As Exception
            Logger("Error retrieving the addresses: " & ex.Message)
        End Try
        If Not success Then
            AddProblem("A DNS request failed to retrieve any addresses.", "Check if your overall internet connection is established.")
        End If
    End Sub

    Public Sub PingServer()
        Logger("Pinging dongle.licensing.example")
        Try
            Using ping As New System.Net.NetworkInformation.Ping
            ' Pings the default host, not SelectedServer, so a custom server is never pinged.
            Dim pingReply As System.Net.NetworkInformation.PingReply = ping.Send(DefaultServer)
            Logger("Ping result: " & pingReply.RoundtripTime & "ms, " & pingReply.Status.ToString)
            ' A reply that is not Success, such as TimedOut, is a problem even though no exception
            ' was raised.
            If pingReply.Status <> System.Net.NetworkInformation.IPStatus.Success Then
                AddProblem("Pinging the dongle server failed due to an unexpected return.", "Pinging a server may be blocked by company policy or firewalls.")
            End If
            End Using
        Catch ex As Exception
            Logger("Error pinging the server: " & ex.Message)
            AddProblem("Pinging the dongle server failed due to an error.", "Pinging a server may be blocked by company policy or firewalls.")
        End Try
    End Sub

    Private Sub RunPortquiz(port As Integer)
        Logger($"Testing HTTP connection on Port {port}")

        Dim success As Boolean = False
        ' Sentinel codes: -1 means no response was reached, -2 means a non-HTTP response, -3 means
        ' a TimeoutException and -4 means any other error; otherwise this holds the real HTTP
        ' status.
        Dim statuscode As Integer = -1

        Try
            ' Builds the URI from the configured scheme and host, with the port under test
            ' replacing any default port.
            Dim builder As New UriBuilder(settings.PortCheckScheme, settings.PortCheckURL, port)

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(builder.Uri)
            ' Ten seconds, in milliseconds, per probe.
            request.Timeout = 10_000

            Using response As System.Net.WebResponse = request.GetResponse
                Dim httpResponse = TryCast(response, Net.HttpWebResponse)
                If httpResponse IsNot Nothing Then
                    statuscode = httpResponse.StatusCode
                    ' Statuses from 200 to 399 count as reachable. HttpWebRequest normally throws
                    ' WebException for 4xx and 5xx responses, so those end up as -4 rather than
                    ' reaching this check.
                    If httpResponse.StatusCode >= 200 AndAlso httpResponse.StatusCode <= 399 Then
                        success = True
                    End If
                Else
                    statuscode = -2
                End If
            End Using
        Catch ex As TimeoutException
            Logger($"Timeout while trying to connect on port {port}.")
            statuscode = -3
        Catch ex As Exception
            Logger($"Error connecting on port {port}: " & ex.Message)
            statuscode = -4
        End Try

        If Not success Then
            AddProblem($"Failed to connect to a server on port {port} - Statuscode {statuscode}.", $"Check if your IT infrastructure allows outbound TCP connection on port {port}")
        Else
            Logger($"Connection on port {port} successful.")
        End If
    End Sub

    Public Sub RunPortQuizzes()
        RunPortquiz(DefaultPort)
        ' Probes the default license port and the second port that the firewall check also
        ' searches for.
        RunPortquiz(22350)
    End Sub

    Public Sub TestWindowsFirewall()
        Dim doWindowsFirewall As Boolean = True
        Logger("Checking Windows Firewall for problematic rules")
        Logger("*** DOES NOT COVER ALL POSSIBILITIES ***")
        Dim rulesFound As Boolean = False
        Dim identifiedRules As New List(Of String)

        Dim fwPolicy2 As NetFwTypeLib.INetFwPolicy2
        ' If the firewall policy cannot be created or read, this test logs it and the remaining
        ' tests still run.
        Try
            ' Late-bound COM creation of the firewall policy object, then cast to the typed
            ' interface.
            fwPolicy2 = CreateObject("HNetCfg.FwPolicy2")

            For Each item As NetFwTypeLib.INetFwRule In fwPolicy2.Rules
                ' A rule is flagged only if it is enabled, blocking, and matches at least one of
                ' the following: an application path containing the product name, remote ports
                ' containing either port as a substring, or remote addresses containing the
                ' default host.
                If doWindowsFirewall And item.Enabled And item.Action = NetFwTypeLib.NET_FW_ACTION_.NET_FW_ACTION_BLOCK And
                        ((item.ApplicationName IsNot Nothing AndAlso item.ApplicationName.ToLower.Contains("lantetix")) Or
                        (item.RemotePorts IsNot Nothing AndAlso item.RemotePorts.Contains("57342")) Or
                        (item.RemotePorts IsNot Nothing AndAlso item.RemotePorts.Contains("22350")) Or
                        (item.RemoteAddresses IsNot Nothing AndAlso item.RemoteAddresses.ToLower.Contains(DefaultServer))) Then
                    identifiedRules.Add(item.Name)
                    rulesFound = True
                End If
            Next
        Catch ex As Exception
            Logger("Error reading the firewall rules: " & ex.Message)
            ' Leaves without adding a problem, so an unreadable policy only shows up in the log.
            Exit Sub
        End Try

        If rulesFound = False Then
            Logger("No problematic rules found! (Does not exclude all possible firewall issues, or block by third-party firewalls, routers or local IT infrastructure).")
        Else
            ' rulesFound guarantees at least one name, so index 0 exists; the rest are appended
            ' comma-separated, for example "A, B, C".
            Dim strRules As String = identifiedRules(0)
            For I = 1 To identifiedRules.Count - 1
                strRules &= ", " & identifiedRules(I)
            Next
            Logger("Found possibly problematic rules: " & strRules)
            AddProblem("Found possibly problematic firewall rules: " & strRules, "Check if the mentioned firewall rule is blocking TCP connections to dongle.licensing.example on ports 22350 and 57342.")
        End If
    End Sub

    Public Sub TestCodemeterList()
        Logger("Checking entries in the Codemeter Server Search List...")
        Try
            ' Order matters here: no install is reported first and ends the check, then a missing
            ' path, and only then is the server search list read.
            If Not CodemeterTests.CodemeterInstalled Then
                Logger("No installation of Codemeter was found!")
                AddProblem("No installation of Codemeter was found!", "Install the Codemeter User Runtime. Free download from: www.wibu.com")
                Exit Sub
            End If

            Dim codemeterPath As String = CodemeterTests.GetCodemeterPath
            If codemeterPath Is Nothing Then
                Logger("No path of Codemeter was found!")
                AddProblem("No path of Codemeter was found!", "Reinstall the Codemeter User Runtime. Free download from: www.wibu.com")
                Exit Sub
            End If

            Dim dongleEntryFound As Boolean
            ' If an ini file exists in the install folder, the list is read from it; otherwise the
            ' alternative lookup in CodemeterTests is used.
            If IO.File.Exists(IO.Path.Combine(codemeterPath, "Codemeter.ini")) Then
                dongleEntryFound = CodemeterTests.HasDongleEntry_INI(codemeterPath)
            Else
                dongleEntryFound = CodemeterTests.HasDongleEntry_640a()
            End If

            ' A False result from either source becomes a problem with manual instructions, and a
            ' thrown error is handled separately in the catch below.
            If Not dongleEntryFound Then
                Logger("The entry dongle.licensing.example was NOT found in the Codemeter Server Search List!")
                AddProblem("The entry dongle.licensing.example was NOT found in the Codemeter Server Search List!",
                           "Access http://localhost:22352 in a browser, select Settings->Basic->Server search list, add ""dongle.licensing.example"" to the list and click Apply.")
            Else
                Logger("The entry dongle.licensing.example was found in the Codemeter Server Search List!")
            End If
        Catch ex As Exception
            Logger("Error loading the Server Search List from Codemeter: " & ex.Message)
            AddProblem("Error loading the Server Search List from Codemeter.", "Reinstall the Codemeter User Runtime. Free download from: www.wibu.com")
        End Try
    End Sub

    Private Sub TestProxySettings()
        Logger("Checking for proxy server")
        Try
            ' GetProxy returns the destination itself when the request would bypass any proxy, so
            ' any different URI means a proxy is in the path.
            Dim proxy As System.Net.IWebProxy = System.Net.WebRequest.DefaultWebProxy
            Dim dest As New System.Uri("http://dongle.licensing.example")
            Dim proxyUri As Uri = proxy.GetProxy(dest)
            If dest = proxyUri Then
                Logger("No proxy server seems to be present.")
            Else
                Logger($"Request was routed to proxy server: {proxyUri}.")
                AddProblem("A proxy server seems to be present.",
                           "LanteTix does not support proxy servers. Please use a direct connection, or contact brilato instruments for other license options.")
            End If
        Catch ex As Exception
            ' If the proxy cannot be determined, this is only logged and no problem is recorded.
            Logger($"Proxy server settings could not be determined: {ex.Message}.")
        End Try
    End Sub
End Class
End Namespace
