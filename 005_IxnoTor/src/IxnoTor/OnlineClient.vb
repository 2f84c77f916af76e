' Keeps a TLS connection to a relay server alive, logs in and sends periodic heartbeats, and
' reports everything through events rather than return values. Connect blocks its calling thread
' and loops, calling RunConnection for each attempt. RunConnection resolves the host, opens a
' socket through GetSocket, and wraps it in an SslStream that ClientCertCheck validates. It then
' calls Login and hands over to RunHeartBeat until the link fails or cancellation is requested.
' Login fills the account state (TrialExpiry, IsUnlimitedAccount, openGroupsKeys), and
' RunHeartBeat uses ReceivedMessages to raise each server message id only once per connection.
Imports IxnoTor
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Diagnostics
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports Org.BouncyCastle.X509
Imports Org.BouncyCastle.Security
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices

Namespace IxnoTor
Public Class OnlineClient

    ''' <summary>
    ''' A 32-character hex id made once per instance, with the dashes removed. It is sent on every
    ''' login, so reconnects from the same instance present the same id.
    ''' </summary>
    Private ReadOnly UniqueID As String = Guid.NewGuid.ToString.Replace("-", "")

    ''' <summary>
    ''' Ids of server messages already raised through MessageReceived. It is cleared at the start of
    ''' each RunConnection, so a message repeated after a reconnect is raised again.
    ''' </summary>
    Private ReadOnly ReceivedMessages As HashSet(Of String)
    ''' <summary>
    ''' Group numbers from the last successful login. The list is replaced in place by Login and
    ''' exposed unchanged through OpenGroups.
    ''' </summary>
    Private ReadOnly openGroupsKeys As List(Of Integer)

    Public Event ConnectedStatusChanged As ConnectedStatusChangedEventHandler
    Public Event MessageReceived As MessageReceivedEventHandler
    Public Event LogUpdate As LogUpdateEventHandler
    Public Event GotRemoteVersion As GotRemoteVersionEventhandler
    Public Event ConnectionStatusMessageChanged As ConnectionStatusMessageChangedEventhandler
    Public Event IsReconnectingChanged As EventHandler

    ''' <summary>
    ''' Raised synchronously on the thread running Connect, even when the status does not change;
    ''' Connect uses that to re-announce the current state.
    ''' </summary>
    Private Sub SetConnected(Status As ConnectionStatus)
        _Connected = Status
        RaiseEvent ConnectedStatusChanged(Me, New ConnectedStatusChangedEventArgs With {.NewStatus = Status})
    End Sub

    Public ReadOnly Property Connected As ConnectionStatus
    Public ReadOnly Property LastConnectionResult As ConnectionResult = ConnectionResult.NotSet
    Public ReadOnly Property TrialExpiry As Date
    Public ReadOnly Property IsUnlimitedAccount As Boolean

    Public ReadOnly Property OpenGroups As IReadOnlyCollection(Of Integer)
        Get
            ' Returns the live list, so callers see Login's updates without re-reading the
            ' property.
            Return openGroupsKeys
        End Get
    End Property

    Public ReadOnly Property IsReconnecting As Boolean

    Public Sub New()
        openGroupsKeys = New List(Of Integer)
        ReceivedMessages = New HashSet(Of String)
    End Sub

    ' Runs the connection to the relay service
    ' This method will attempt to connect and run forever until credentials or connection data are wrong. It will try to reconnect on a temporary loss
    ' of the connection, especially due to transient network issues.
    ' Fires events when new data is received or status is changed, you need to subscribe to those changes.
    Public Sub Connect(credentials As UserCredentials, settings As ConnectionSettings, token As Threading.CancellationToken)
        ' A second Connect while one is running or connecting only re-raises the current status
        ' and returns, so only one connection loop runs per instance.
        If Me.Connected = ConnectionStatus.Connected OrElse Me.Connected = ConnectionStatus.Connecting Then
            SetConnected(Me.Connected)
            LogMessage("Already connected. Aborting.")
            Return
        End If
        If String.IsNullOrEmpty(settings.Server) Then
            LogMessage("Server name can't be empty")
            SetConnected(ConnectionStatus.Disconnected)
            Return
        End If
        If settings.Port < 1 OrElse settings.Port > 65535 Then
            LogMessage("Port is out of range!")
            SetConnected(ConnectionStatus.Disconnected)
            Return
        End If


        SetConnected(ConnectionStatus.Connecting)

        ' Each pass is one full connection attempt. A normal return from RunConnection, or an
        ' OnlineClientException whose AbortConnection is False, leads to a 5-second wait and
        ' another pass. Any other exception ends Connect.
        Do
            Me._IsReconnecting = False
            RaiseEvent IsReconnectingChanged(Me, EventArgs.Empty)

            Try
                RunConnection(credentials, settings, token)
            Catch e As OnlineClientException
                SetConnected(ConnectionStatus.Disconnected)
                Dim msg As String
                If e.InnerException IsNot Nothing Then
                    msg = e.InnerException.Message
                Else
                    msg = e.Message
                End If

                LogMessage($"Connection attempt failed: {msg}")
                ' Aborting errors (failed DNS lookup, blocked license, rejected credentials) stop
                ' the loop for good, because retrying would give the same answer.
                If e.AbortConnection Then
                    Return
                End If
            Catch ex As Exception
                SetConnected(ConnectionStatus.Disconnected)
                LogMessage($"Connection attempt failed due to an unexpected error: {ex.Message}")
                Return
            End Try

            If token.IsCancellationRequested Then
                Exit Do
            End If

            SetConnected(ConnectionStatus.Connecting)
            LogMessage("Unexpected connection termination. Reconnecting in 5s...")
            Me._IsReconnecting = True
            RaiseEvent IsReconnectingChanged(Me, EventArgs.Empty)

            Dim reconnectionDelay = Stopwatch.StartNew()

            ' Waits in 100 ms slices so that cancellation is noticed within about a tenth of a
            ' second instead of after the full 5 seconds.
            Do While reconnectionDelay.Elapsed < TimeSpan.FromSeconds(5) AndAlso Not token.IsCancellationRequested
                Thread.Yield()
                Thread.Sleep(100)
            Loop

            If token.IsCancellationRequested Then
                Me._IsReconnecting = False
                RaiseEvent IsReconnectingChanged(Me, EventArgs.Empty)
                LogMessage("Stopped reconnection attempts.")
            End If
        Loop While Not token.IsCancellationRequested

        SetConnected(ConnectionStatus.Disconnected)
    End Sub

    Private Shared Function HasFlag(value As SslPolicyErrors, flag As SslPolicyErrors) As Boolean
        ' Tests the bit with And, so a value combining several SslPolicyErrors flags still matches
        ' each of them.
        Return (value And flag) > 0
    End Function

    ''' <summary>
    ''' TLS validation callback. A certificate that passes normal validation is accepted at once. A
    ''' missing certificate or a host-name mismatch is rejected. Any other error, such as an
    ''' untrusted chain, is accepted only when the server certificate is signed directly by the
    ''' bundled root CA and both certificates are inside their validity dates.
    ''' </summary>
    Private Function ClientCertCheck(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        If sslPolicyErrors = SslPolicyErrors.None Then
            Return True
        ElseIf HasFlag(sslPolicyErrors, SslPolicyErrors.RemoteCertificateNotAvailable) OrElse certificate Is Nothing Then
            LogMessage("Server did not provide a certificate.")
            Return False
        ElseIf HasFlag(sslPolicyErrors, SslPolicyErrors.RemoteCertificateNameMismatch) Then
            LogMessage("Server certificate does not match the server name.")
            Return False
        End If

        Dim rootCACertificateParser = New X509CertificateParser
        ' The root certificate is parsed again from the embedded resource on each call.
        ' BouncyCastle types are used so that Verify can check the signature against that single
        ' key instead of the machine's trust store.
        Dim RootCACertificate As Org.BouncyCastle.X509.X509Certificate = rootCACertificateParser.ReadCertificate(My.Resources.brilato_instruments_rootCA)
        Dim serverCertificate As Org.BouncyCastle.X509.X509Certificate = DotNetUtilities.FromX509Certificate(certificate)

        Try
            RootCACertificate.CheckValidity()
            serverCertificate.CheckValidity()
            serverCertificate.Verify(RootCACertificate.GetPublicKey())
        Catch ex As Exception
            LogMessage($"Server certificate could not be validated: {ex.Message}")
            Return False
        End Try

        Return True

    End Function

    Private Sub LogException(title As String, ex As Exception)
        LogMessage($"{title}: {ex.GetType.Name} - {ex.Message}")
        If ex.InnerException IsNot Nothing Then
            LogExceptionRecursive(ex.InnerException, 1)
        End If
    End Sub

    Private Sub LogExceptionRecursive(ex As Exception, level As Integer)
        LogMessage($"{New String(" "c, level * 2)}{ex.GetType.Name} - {ex.Message}")
        If ex.InnerException IsNot Nothing Then
            LogExceptionRecursive(ex.InnerException, level + 1)
        End If
    End Sub

    ''' <summary>
    ''' One connection attempt, from DNS lookup to the end of the heartbeat loop. It returns
    ''' normally when no address resolves or none accepts a connection, and Connect treats that as a
    ''' reason to retry. Errors from Login are recorded through SetStatusMessage and rethrown for
    ''' Connect to classify.
    ''' </summary>
    Private Sub RunConnection(credentials As UserCredentials, settings As ConnectionSettings, token As CancellationToken)
        ReceivedMessages.Clear()
        SetConnected(ConnectionStatus.Connecting)

        Dim Addresses As IPAddress() = Nothing
        Try
            Addresses = Dns.GetHostAddresses(settings.Server)
        Catch av As SocketException
            LogMessage("Can't resolve server address.")
            ' The True flag makes Connect give up instead of retrying an unresolvable name.
            Throw New OnlineClientException("Failed to resolve host address", av, True)
        End Try

        If Addresses Is Nothing OrElse Addresses.Length = 0 Then
            LogMessage("Can't resolve server address.")
            Return
        End If

        If Addresses.Length > 1 Then
            LogMessage($"Found {Addresses.Count} server addresses.")
            For Each ip In Addresses
                LogMessage($"- {ip.AddressFamily} - {ip} - {BitConverter.ToString(ip.GetAddressBytes)}")
            Next
        End If

        If settings.ProxySettings.Type = Proxy.ProxyType.None Then
            LogMessage("No proxy server is in use.")
        Else
            LogMessage($"Using proxy server {settings.ProxySettings.Address}:{settings.ProxySettings.Port}.")
        End If

        Dim ProxyAddress As IPAddress = IPAddress.None

        ' The AddressFamily values are InterNetwork = 2 and InterNetworkV6 = 23, so IPv4 addresses
        ' are tried before IPv6 ones.
        Dim sortedAddresses = Addresses.OrderBy(Function(i) i.AddressFamily).ToList

        Dim sck As Sockets.Socket = Nothing
        Dim tcpClient As TcpClient = Nothing
        Dim sock As Stream = Nothing
        Dim ssl As SslStream = Nothing
        Try
            ' Tries addresses in order and stops at the first socket that connects. A failed
            ' address only logs and moves on, because GetSocket returns Nothing rather than
            ' throwing.
            For Each A In sortedAddresses

                Dim ipGlobalEndpoint As New IPEndPoint(A, settings.Port)

                LogMessage($"Connecting to {ipGlobalEndpoint}...")

                Dim sckData = GetSocket(ipGlobalEndpoint, settings)

                sck = sckData.Item1
                ProxyAddress = sckData.Item2
                If sck IsNot Nothing Then
                    LogMessage($"Connection established.")
                    Exit For
                End If

            Next

            If sck Is Nothing Then
                LogMessage("Could not connect on any of the server addresses. Aborting.")
                Return
            End If

            tcpClient = New TcpClient
            ' The already-connected socket is handed to TcpClient only to obtain a NetworkStream,
            ' so the TcpClient never dials again.
            tcpClient.Client = sck

            sock = tcpClient.GetStream

            ssl = New SslStream(sock, False, AddressOf ClientCertCheck)

            Try
                Login(ssl, ProxyAddress, credentials, settings)
                SetConnected(ConnectionStatus.Connected)
                SetStatusMessage(ConnectionResult.OK)
            Catch ex As OnlineClientException
                SetStatusMessage(ConnectionResult.WrongAuthentication)
                Throw
            Catch ex As Exception
                SetStatusMessage(ConnectionResult.Error)
                Throw
            End Try


            ' Blocks here for the life of the session, and returns when heartbeats fail or the
            ' token is cancelled.
            RunHeartBeat(ssl, settings, token)

        Finally
            ' Disposed from the outermost wrapper inward. Disconnected is raised on every exit
            ' path, including after exceptions that are then passed up to Connect.
            ssl?.Dispose()
            sock?.Dispose()
            tcpClient?.Dispose()
            sck?.Dispose()
            LogMessage($"Online client disconnected.")
            SetConnected(ConnectionStatus.Disconnected)
        End Try
    End Sub

    ''' <summary>
    ''' Sends "NEWBEATV6" and expects one line back: "OK", "BLOCKED", or "MESSAGE%%id%%text".
    ''' Successes are spaced 5 s apart and failures 2 s apart, and three consecutive failures end
    ''' the session so that Connect reconnects.
    ''' </summary>
    Private Sub RunHeartBeat(ssl As SslStream, settings As ConnectionSettings, token As CancellationToken)
        Dim encoding As Encoding = If(settings.UseUnicode, Encoding.Unicode, Encoding.ASCII)

        ssl.ReadTimeout = 10000
        ssl.WriteTimeout = 10000

        Dim iFailureAttempts As Integer
        Do
            Dim bSuccess As Boolean = True

            Dim iHeartbeatInterval As Integer

            Try
                ' Writers and readers are built with leaveOpen True, so disposing them leaves the
                ' SslStream open. The encoding must match the server, because Unicode here means
                ' UTF-16.
                Using sw As New StreamWriter(ssl, encoding, 4096, True)
                    sw.WriteLine("NEWBEATV6")
                    sw.Flush()
                End Using

                ' A new reader is made for each beat, so the server is expected to send exactly
                ' one line for each request.
                Using sr As New StreamReader(ssl, encoding, False, 4096, True)
                    Dim str = ReadLine(sr, 512, TimeSpan.FromSeconds(10), True)
                    If String.IsNullOrEmpty(str) Then
                        Throw New InvalidOperationException("Failed to receive heartbeat response")
                    End If
                    If str = "BLOCKED" Then
                        Throw New OnlineClientException("The license is blocked.", True)
                    ElseIf str.StartsWith("MESSAGE") Then
                        ' The limit of 3 keeps any "%%" inside the text. For example,
                        ' "MESSAGE%%42%%a %% b" splits into "MESSAGE", "42" and "a %% b", and id
                        ' 42 is then ignored for the rest of this connection.
                        Dim data = Split(str, "%%", 3)
                        If data.Count = 3 AndAlso Not ReceivedMessages.Contains(data(1)) Then
                            ReceivedMessages.Add(data(1))
                            GotServerMessage(data(2))
                        End If
                    ElseIf str <> "OK" Then
                        Throw New InvalidOperationException($"Failed to receive valid heartbeat response: {str}")
                    End If
                End Using

            Catch ex As OnlineClientException
                Throw
            Catch ex As InvalidOperationException
                LogMessage($"Failed to send heartbeat [{iFailureAttempts + 1} try, IOP].")
                bSuccess = False
            Catch ex As IO.IOException
                LogMessage($"Failed to send heartbeat [{iFailureAttempts + 1} try, IO].")
                bSuccess = False
            Catch ex As Exception
                LogMessage($"Unexpected exception: {ex.Message}. Aborting.")
                Exit Do
            End Try

            iHeartbeatInterval = 5000

            If Not bSuccess Then
                iFailureAttempts += 1
                iHeartbeatInterval = 2000
                ' For example, with failure, failure, success, failure the counter goes 1, 2, 0,
                ' 1, so only three failures in a row end the session.
                If iFailureAttempts = 3 Then
                    LogMessage($"Encountered 3 failures. Aborting.")
                    Exit Do
                End If
            Else
                iFailureAttempts = 0
            End If

            Dim Elapsed = Stopwatch.StartNew()
            Do While Elapsed.ElapsedMilliseconds < iHeartbeatInterval AndAlso Not token.IsCancellationRequested
                Thread.Sleep(100)
            Loop
            Elapsed.Stop()
        Loop While Not token.IsCancellationRequested

        ' Best-effort notice to the server after the loop ends. If the stream is already broken,
        ' the failure is only logged.
        Try
            Using sw As New StreamWriter(ssl, encoding, 4096, True)
                sw.WriteLine("SHUTTINGDOWN")
                sw.Flush()
            End Using
        Catch ex As Exception
            LogMessage("Failed to send shutdown notice.")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the TLS handshake, then sends five lines: username with a fixed suffix, password, IP to
    ''' open, a fixed client tag, and UniqueID. It then reads three lines: version, download link,
    ''' and an "OK%%expiry%%groups" status. That order must match the server exactly.
    ''' </summary>
    Private Sub Login(ssl As SslStream, proxyAddress As IPAddress, credentials As UserCredentials, settings As ConnectionSettings)
        Dim encoding As Encoding = If(settings.UseUnicode, Encoding.Unicode, Encoding.ASCII)
        ' HostNameOverride lets the name checked against the certificate differ from the address
        ' that was dialled.
        Dim hostname = If(Not String.IsNullOrEmpty(settings.HostNameOverride), settings.HostNameOverride, settings.Server)
        If settings.ForceTLS Then
            ' ForceTLS pins the handshake to TLS 1.2 and skips revocation checking. Otherwise the
            ' platform's default protocols are used.
            ssl.AuthenticateAsClient(hostname, Nothing, SslProtocols.Tls12, False)
        Else
            ssl.AuthenticateAsClient(hostname)
        End If

        LogMessage("Authenticating...")
        ' With a proxy, the proxy's address is sent instead of the user's configured IP. GetSocket
        ' currently always returns IPAddress.None for it.
        Dim IPToOpen As String = If(settings.ProxySettings.Type = Proxy.ProxyType.None, credentials.IPToOpen, proxyAddress.ToString)
        Using sw As New StreamWriter(ssl, encoding, 4096, True)
            sw.WriteLine(credentials.Username & "::%%6")
            sw.WriteLine(credentials.Password)
            sw.WriteLine(IPToOpen)
            sw.WriteLine("LanteTix")
            sw.WriteLine(Me.UniqueID)
            sw.Flush()
        End Using

        ssl.ReadTimeout = 10000
        Dim str As String = String.Empty
        Dim strVersion As String = String.Empty
        Dim strDownloadLink As String = String.Empty
        Using sr As New StreamReader(ssl, encoding, False, 4096, True)
            strVersion = ReadLine(sr, 512, TimeSpan.FromSeconds(10), True)
            If String.IsNullOrEmpty(strVersion) Then
                Throw New InvalidOperationException("Failed to receive version")
            ElseIf strVersion.StartsWith("Authentication failed") Then
                Throw New OnlineClientException("Authentication failed", True)
            End If

            strDownloadLink = ReadLine(sr, 512, TimeSpan.FromSeconds(10), True)
            If String.IsNullOrEmpty(strDownloadLink) Then
                strDownloadLink = String.Empty
            End If
            ' Raised before the login result is known, so subscribers may receive version data
            ' even for a login that then fails.
            RaiseEvent GotRemoteVersion(Me, New GotRemoteVersionEventArgs With {.RemoteVersion = strVersion, .DownloadLink = strDownloadLink})

            str = ReadLine(sr, 2048, TimeSpan.FromSeconds(10), True)
            If str IsNot Nothing AndAlso str.StartsWith("OK") Then
                LogMessage("Authentication approved.")

                ' For example, "OK%%NoLimit%%1,4,7" marks the account unlimited and sets the open
                ' groups to 1, 4 and 7. An empty groups field gives an empty list because of
                ' RemoveEmptyEntries.
                Dim Data = Split(str, "%%")

                Dim sTrialExpiry As String = Data(1)
                If sTrialExpiry = "NoLimit" Then
                    Me._IsUnlimitedAccount = True
                    Me._TrialExpiry = Nothing
                Else
                    ' The expiry is parsed with the invariant culture, so the server's date text
                    ' is read the same way on any machine locale.
                    Dim newDate = Date.Parse(sTrialExpiry, System.Globalization.CultureInfo.InvariantCulture)
                    If newDate < Date.Now Then
                        Me._IsUnlimitedAccount = True
                        Me._TrialExpiry = Nothing
                    Else
                        Me._IsUnlimitedAccount = False
                        Me._TrialExpiry = newDate
                    End If
                End If
                Dim openGroups = Data(2).Split({","c}, StringSplitOptions.RemoveEmptyEntries).ToList.Select(Function(s) CInt(s)).ToList
                Me.openGroupsKeys.Clear()
                For Each group In openGroups
                    Me.openGroupsKeys.Add(group)
                Next

            ElseIf str.StartsWith("NOTAUTHENTICATED") Then
                Throw New OnlineClientException("Login credentials are wrong", True)
            Else
                Throw New System.Security.SecurityException($"Failed to log in, invalid response: {str}")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns a connected socket, or Nothing when the connection fails; the proxy-address slot is
    ''' always IPAddress.None. Any proxy type other than None throws, and Connect's general handler
    ''' ends the session on that exception.
    ''' </summary>
    Private Function GetSocket(endpoint As IPEndPoint, settings As ConnectionSettings) As (sck As Socket, proxyAddress As IPAddress)
        If settings.ProxySettings.Type <> Proxy.ProxyType.None Then
            Throw New InvalidOperationException("Proxy servers are not supported and should not be usable")
        End If

        Dim sck As Socket = Nothing
        Try
            sck = New Socket(endpoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            sck.Connect(endpoint)
            LogMessage($"Connected to {endpoint}")
            Return (sck, IPAddress.None)
        Catch ex As Exception
            LogMessage($"Failed to connect to endpoint {endpoint}. {ex.Message}")
            sck?.Dispose()
            Return (Nothing, IPAddress.None)
        End Try
    End Function

    Private Sub LogMessage(msg As String)
        RaiseEvent LogUpdate(Me, New LogUpdateEventArgs With {.Message = msg})
    End Sub

    Private Sub GotServerMessage(msg As String)
        RaiseEvent MessageReceived(Me, New MessageReceivedEventArgs With {.Message = msg})
    End Sub

    ''' <summary>
    ''' Stores the result at once but raises the event on the thread pool. Handlers therefore run
    ''' asynchronously and may run after later events raised on the connection thread.
    ''' </summary>
    Private Sub SetStatusMessage(NewStatus As ConnectionResult)
        _LastConnectionResult = NewStatus
        Task.Run(Sub() RaiseEvent ConnectionStatusMessageChanged(Me, New ConnectionStatusMessageChangedEventArgs With {.NewStatusMessage = NewStatus}))
    End Sub

    ''' <summary>
    ''' Reads one character at a time until a line feed (10) and returns the text without it. When
    ''' trim is True, CR and every character outside 32–249 are dropped. The timeout counts from the
    ''' last character received, because the stopwatch restarts after each read, and it is only
    ''' checked while no data is waiting.
    ''' </summary>
    Private Function ReadLine(sr As StreamReader, maxLength As Integer, timeOut As TimeSpan, trim As Boolean) As String
        Dim sb As New StringBuilder

        Dim sw = Stopwatch.StartNew

        While True
            If sr.EndOfStream Then
                If sw.Elapsed > timeOut Then
                    Throw New TimeoutException
                Else
                    Thread.Yield()
                    Thread.Sleep(50)
                End If
            Else
                Dim i = sr.Read
                If i >= 0 Then
                    If i = 10 Then
                        Return sb.ToString
                    End If
                    If (Not trim AndAlso i <> 13) OrElse (i >= 32 AndAlso i < 250) Then
                        Dim char1 = ChrW(i)
                        sb.Append(char1)
                    ElseIf sb.Length >= maxLength Then
                        Throw New System.Security.SecurityException("Received line is too long")
                    End If
                End If
                sw.Restart()
            End If
        End While
    End Function

    Public Delegate Sub ConnectedStatusChangedEventHandler(sender As Object, e As ConnectedStatusChangedEventArgs)
    Public Delegate Sub ConnectionStatusMessageChangedEventhandler(sender As Object, e As ConnectionStatusMessageChangedEventArgs)
    Public Delegate Sub GotRemoteVersionEventhandler(sender As Object, e As GotRemoteVersionEventArgs)
    Public Delegate Sub LogUpdateEventHandler(sender As Object, e As LogUpdateEventArgs)
    Public Delegate Sub MessageReceivedEventHandler(sender As Object, e As MessageReceivedEventArgs)

    Public Enum ConnectionStatus
        Disconnected
        Connected
        Connecting
    End Enum

    Public Enum ConnectionResult
        OK
        Occupied
        Expired
        WrongAuthentication
        Blocked
        IPWrong
        NotSet
        [Error]
    End Enum

    Public Class ConnectedStatusChangedEventArgs
        Inherits EventArgs
        Public Property NewStatus As ConnectionStatus
    End Class

    Public Class MessageReceivedEventArgs
        Inherits EventArgs
        Public Property MessageID As Integer
        Public Property Message As String
    End Class

    Public Class LogUpdateEventArgs
        Inherits EventArgs
        Public Property Message As String
    End Class

    Public Class GotRemoteVersionEventArgs
        Inherits EventArgs
        Public Property RemoteVersion As String
        Public Property DownloadLink As String
    End Class

    Public Class ConnectionStatusMessageChangedEventArgs
        Inherits EventArgs
        Public Property NewStatusMessage As ConnectionResult
    End Class


End Class
End Namespace
