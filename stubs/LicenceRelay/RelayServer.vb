' Stand-in for the licence relay server that the LanteTix Online Client (005, IxnoTor.exe) signs
' in at. It is a licence service, so it ALWAYS refuses the login: it speaks the relay's TLS line
' protocol (five login lines in; version line, empty download-link line, NOTAUTHENTICATED out) and
' opens no licence. It listens on 127.0.0.1 only. Its certificate (CN and SAN localhost,
' 127.0.0.1; relay.pfx) is signed by the project-made root shipped as 005's resource
' brilato_instruments_rootCA.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Public Class RelayServer
    Public Const Version As String = "1.0.0.0"

    Private ReadOnly listener As TcpListener
    Private ReadOnly certificate As X509Certificate2

    ''' <summary>
    ''' Port 0 takes any free port; Port tells which after Start. Without a certificate the relay
    ''' shows its own (relay.pfx).
    ''' </summary>
    Public Sub New(port As Integer, Optional certificate As X509Certificate2 = Nothing)
        listener = New TcpListener(IPAddress.Loopback, port)
        If certificate Is Nothing Then
            Using s = GetType(RelayServer).Assembly.GetManifestResourceStream("relay.pfx"), ms As New MemoryStream()
                s.CopyTo(ms)
                certificate = New X509Certificate2(ms.ToArray(), "")
            End Using
        End If
        Me.certificate = certificate
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Raised with the user name of each refused login.</summary>
    Public Event Refused(username As String)

    Public Sub Start()
        listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As Exception
                Return ' stopped
            End Try
            ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using tcp = client, ssl As New SslStream(tcp.GetStream(), False)
                ssl.AuthenticateAsServer(certificate, False, SslProtocols.Tls12, False)
                ssl.ReadTimeout = 10000
                ' ASCII lines, or UTF-16 when the client's writer starts with its byte order mark.
                Dim lines As New List(Of String)
                Dim encoding As Encoding = Encoding.ASCII
                Using sr As New StreamReader(ssl, Encoding.ASCII, True, 4096, True)
                    For i = 1 To 5
                        Dim line = sr.ReadLine()
                        If line Is Nothing Then Return
                        lines.Add(line)
                    Next
                    If TypeOf sr.CurrentEncoding Is UnicodeEncoding Then encoding = New UnicodeEncoding(False, False)
                End Using
                Dim username = lines(0)
                If username.EndsWith("::%%6") Then username = username.Substring(0, username.Length - 5)

                Using sw As New StreamWriter(ssl, encoding, 4096, True) With {.NewLine = vbLf}
                    sw.WriteLine(Version)
                    sw.WriteLine("")
                    sw.WriteLine("NOTAUTHENTICATED")
                    sw.Flush()
                End Using
                RaiseEvent Refused(username)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("Relay stand-in: " & ex.Message)
        End Try
    End Sub
End Class
