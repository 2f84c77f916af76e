Imports System.Net.Sockets
Imports System.Text
Imports quasaNia.FileHandling
Imports System.Net

Namespace jwNetTools

   ''' <summary>
   ''' Represents a class used to encapsule communication with a prilarix-Server
   ''' </summary>
   ''' <remarks></remarks>
   Public Class clsClientFunctions
      Implements IDisposable

      ''' <summary>
      ''' Single connection shared by all protocol calls. Connect replaces it, and Disconnect and
      ''' Dispose close it.
      ''' </summary>
      Private Client As TcpClient
      ''' <summary>
      ''' Set only after the server answered the connect handshake with "Go ahead". IsConnected also
      ''' checks that the socket is still alive.
      ''' </summary>
      Private _IsConnected As Boolean = False

      ''' <summary>
      ''' Poll in read mode returns True when data is waiting or the peer has closed. A zero-byte
      ''' peek tells these apart: zero means an orderly close. Any socket exception also counts as
      ''' not alive.
      ''' </summary>
      Private Function IsAlive(client As TcpClient) As Boolean
         Try
            If client.Client.Poll(0, SelectMode.SelectRead) Then
               Dim buff As Byte() = New Byte(0) {}
               If client.Client.Receive(buff, SocketFlags.Peek) = 0 Then
                  ' Client disconnected
                  Return False
               End If
            End If

            Return True
         Catch
            Return False
         End Try
      End Function

      ''' <summary>
      ''' The protocol has no length prefix or delimiter, so a reply ends when the stream stays
      ''' silent. After each read the method waits up to 50 ms for more data; if none arrives, the
      ''' text so far is the reply. Reading also stops after 10 s or 1,000,000 characters. Any
      ''' exception, such as the 5 s receive timeout set in Connect, yields "".
      ''' </summary>
      Private Function ReadAll(stream As NetworkStream) As String
         Try
            Dim out As String = ""
            Dim buff(1024) As Byte
            Dim Time1 As DateTime = Date.Now
            Dim elt As TimeSpan
            Dim count As Integer
            Dim DataAvailable As Boolean = False

            Do
               elt = Date.Now - Time1
               count = stream.Read(buff, 0, buff.Length)
               out = out & Encoding.Default.GetString(buff, 0, count)

               DataAvailable = True

               Dim NewTime As DateTime = Date.Now
               Dim CurrElt As TimeSpan
               Do
                  CurrElt = Date.Now - NewTime
               Loop Until CurrElt.TotalMilliseconds > 50 Or stream.DataAvailable
               ' When more data arrived within the 50 ms window, the flag is cleared so the outer
               ' loop keeps reading.
               If stream.DataAvailable = True Then DataAvailable = False
            Loop Until DataAvailable = True Or elt.TotalSeconds > 10 Or out.Length > 1000000
            Return out
         Catch
            Return ""
         End Try
      End Function

      ''' <summary>
      ''' Streams raw bytes into the output file. It stops once the announced length is reached,
      ''' after one second without new data, or beyond 1,000,000,000 bytes. Example: with length
      ''' 20000, a first read of 8193 bytes sets percentagedone to 8193 / 20000 * 100 = 40.965.
      ''' </summary>
      Private Sub WriteFile(outputfile As String, stream As NetworkStream, length As Integer, ByRef percentagedone As Double)
         Dim buff(8192) As Byte
         Dim Time1 As DateTime = Date.Now
         Dim count As Integer
         Dim overall As Integer = 0
         Dim wr As New IO.FileStream(outputfile, IO.FileMode.Create)
         percentagedone = 0

         Dim DataAvailable As Boolean = False

         Try
            Do
               Dim elt = Date.Now - Time1

               count = stream.Read(buff, 0, buff.Length)
               wr.Write(buff, 0, count)
               overall = overall + count
               percentagedone = overall / length * 100

               DataAvailable = True

               Dim NewTime As DateTime = Date.Now
               Dim CurrElt As TimeSpan
               Do
                  CurrElt = Date.Now - NewTime
               Loop Until CurrElt.TotalSeconds > 1 Or stream.DataAvailable
               If stream.DataAvailable = True Then DataAvailable = False
            Loop Until overall >= length OrElse DataAvailable = True Or overall > 1000000000
         Catch
         Finally
            ' Read errors are swallowed, but the file is always closed. Callers detect short
            ' transfers by comparing the file size with the announced length.
            wr.Close()
         End Try
      End Sub

      Private Sub Send(stream As NetworkStream, message As String)
         ' Encoded with Encoding.Default, as ReadAll decodes, so both directions use the same code
         ' page on this machine.
         Dim buff() As Byte = Encoding.Default.GetBytes(message)
         stream.Write(buff, 0, buff.Length)
      End Sub

      ''' <summary>
      ''' Gets the connection status to the prilarix-Server
      ''' </summary>
      ''' <value>Boolean</value>
      ''' <returns>True ... if connected to a prilarix-Server, False otherwise</returns>
      Public ReadOnly Property IsConnected As Boolean
         Get
            If Not IsNothing(Client) AndAlso _IsConnected AndAlso IsAlive(Client) Then
               Return True
            Else
               Return False
            End If
         End Get
      End Property

      Public Sub Disconnect()
         If IsConnected Then
            Client.GetStream.Close()
            Client.Close()
            _IsConnected = False
         End If
      End Sub

      Private Function CheckAddressIni(contents As String) As Boolean
         Dim ini As New IniFile(contents)
         If ini.Sections.Contains("jwserver") AndAlso ini("jwserver").Count > 0 Then
            Dim FoundvalidIP As Boolean = False
            For i As Integer = 0 To ini("jwserver").Count - 1
               Dim currKey As String = ini("jwserver")(i)
               Dim splitted() As String = Split(ini.GetKey("jwserver", currKey), ":", 2)
               If splitted.Count >= 2 AndAlso IsNumeric(splitted(1)) Then
                  Dim splIP() As String = Split(splitted(0), ".", 4)
                  If splIP.Count >= 4 Then
                     Dim ok As Boolean = True
                     For ipind As Integer = 0 To splIP.Count - 1
                        If Not IsNumeric(splIP(ipind)) Then
                           ok = False
                           Exit For
                        End If
                     Next
                     If ok Then
                        FoundvalidIP = True
                     End If
                  End If
               End If
            Next
            If Not FoundvalidIP Then
               Return False
            Else
               Return True
            End If
         Else
            Return False
         End If
      End Function

      ''' <summary>
      ''' IniFile receives the downloaded text only on success. Download errors, replies of 15
      ''' characters or fewer, and text that fails CheckAddressIni all return False.
      ''' </summary>
      Private Function TryGetServersIni(URL As String, ByRef IniFile As String) As Boolean
         Try
            Using client As New WebClient()
               Dim contents As String = client.DownloadString(URL)
               If contents.Length <= 15 Then Return False
               If CheckAddressIni(contents) Then
                  IniFile = contents
                  Return True 'Valid inifile received
               Else
                  Return False
               End If
            End Using
         Catch ex As Exception
            Return False
         End Try
      End Function

      ''' <summary>
      ''' Tries each remote server list in order and keeps the first valid one. Otherwise it falls
      ''' back to servers.ini in the application's startup folder. If neither source yields a valid
      ''' list, it returns without connecting.
      ''' </summary>
      Public Sub AutomaticConnect()
         Dim ServerList As New List(Of String)
         ServerList.Add("https://servers1.example/servers/servers.ini")
         ServerList.Add("https://servers2.example/servers.ini")
         Dim IniFile As String = IO.Path.Combine(Windows.Forms.Application.StartupPath, "servers.ini")
         ' Holds the ini text itself, not a path, once a source has been accepted.
         Dim ServerList_Pathname As String = ""
         Dim gotornot As Boolean = False
         Dim ServerList_ini As IniFile
         For index = 0 To ServerList.Count - 1
            If TryGetServersIni(ServerList(index), ServerList_Pathname) Then
               gotornot = True
               Exit For
            End If
         Next
         If Not gotornot Then
            If IO.File.Exists(IniFile) Then
               Dim contents As String = IO.File.ReadAllText(IniFile)
               If CheckAddressIni(contents) = False Then Exit Sub
               ServerList_Pathname = contents
            Else
               Exit Sub
            End If
         End If
         ServerList_ini = New IniFile(ServerList_Pathname)
         ' Repeats the CheckAddressIni test per entry. IPAddress.Parse still rejects entries that
         ' are numeric but out of range, and the catch skips them. The loop stops at the first
         ' server whose handshake succeeds.
         For index = 0 To ServerList_ini("jwserver").Count - 1
            Dim key As String = ServerList_ini("jwserver")(index)
            Dim splitted() As String = Split(ServerList_ini.GetKey("jwserver", key), ":", 2)
            If splitted.Count >= 2 AndAlso IsNumeric(splitted(1)) Then
               Dim splIP() As String = Split(splitted(0), ".", 4)
               If splIP.Count >= 4 Then
                  Dim ok As Boolean = True
                  For ipind As Integer = 0 To splIP.Count - 1
                     If Not IsNumeric(splIP(ipind)) Then
                        ok = False
                        Exit For
                     End If
                  Next
                  If ok Then
                     Try
                        Dim IP As IPAddress = Net.IPAddress.Parse(splitted(0))
                        Connect(IP.ToString, CInt(splitted(1)), "jwProgramServer")
                        If IsConnected Then
                           Exit For
                        End If
                     Catch ex As Exception
                     End Try
                  End If
               End If
            End If
         Next
      End Sub

      ''' <summary>
      ''' Connects with a time limit. If the wait times out, the client is closed and the thrown
      ''' TimeoutException turns into False. EndConnect raises any refused or failed connection,
      ''' which also returns False.
      ''' </summary>
      Private Function ConnectTcp(ip As String, port As Integer, timeout As Integer, ByRef tcp As TcpClient) As Boolean
         ConnectTcp = True    ' assume success
         Dim asyncResult As IAsyncResult = tcp.BeginConnect(ip, port, Nothing, Nothing)
         Dim waitHandle As System.Threading.WaitHandle = asyncResult.AsyncWaitHandle
         Try
            If Not asyncResult.AsyncWaitHandle.WaitOne(TimeSpan.FromMilliseconds(timeout), False) Then
               tcp.Close()
               Throw New TimeoutException()
            End If
            tcp.EndConnect(asyncResult)
            Return True
         Catch
            Return False
         Finally
            ' Releases the wait handle of the async connect on every path.
            waitHandle.Close()
         End Try
      End Function

      ''' <summary>
      ''' Connects to a prilarix-Server
      ''' </summary>
      ''' <param name="ip">IP-Address to use</param>
      ''' <param name="port">Port to use</param>
      ''' <param name="identifier">Type of connection</param>
      ''' <remarks>Use only "jwBenchmark" or "jwProgramServer" as an identifier!</remarks>
      Public Sub Connect(ip As String, port As Integer, identifier As String)
         ' Any previous connection is closed first, so an instance holds at most one socket.
         If Client IsNot Nothing Then Client.Close()
         Client = New TcpClient()
         ' These 5 s limits bound each blocking Read and Write in ReadAll, WriteFile and Send.
         Client.ReceiveTimeout = 5000
         Client.SendTimeout = 5000
         Try
            If ConnectTcp(ip, port, 3000, Client) Then
               Send(Client.GetStream, identifier)
               Dim response As String = ReadAll(Client.GetStream)
               ' The handshake succeeds only on the exact reply "Go ahead". Any other text, or ""
               ' from a failed read, leaves the instance disconnected.
               If response = "Go ahead" Then
                  _IsConnected = True
               Else
                  _IsConnected = False
               End If
            Else
               _IsConnected = False
            End If
         Catch ex As Exception
            _IsConnected = False
         End Try
      End Sub

      ''' <summary>
      ''' Round trip: the server must answer "PING" with exactly "PONG".
      ''' </summary>
      Public Function Ping() As Boolean
         If IsConnected Then
            Send(Client.GetStream, "PING")
            Dim stream As NetworkStream = Client.GetStream
            Dim Answer As String = ReadAll(stream)
            If Answer = "PONG" Then
               Return True
            Else
               Return False
            End If
         Else
            Return False
         End If
      End Function


      ''' <summary>
      ''' Three-step exchange. The command and then the program name must each be answered with "Go
      ''' ahead". The fields are then sent as one string joined with "&amp;&amp;&amp;", and "ALLOK"
      ''' confirms delivery.
      ''' </summary>
      Public Function SendMessage(progname As String, username As String, email As String, topic As String, message As String) As Boolean
         If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "Message")
            Dim answ As String = ReadAll(stream)
            If answ = "Go ahead" Then
               Send(stream, progname)
               answ = ReadAll(stream)
               If answ = "Go ahead" Then
                  Send(stream, username & "&&&" & email & "&&&" & topic & "&&&" & message)
                  answ = ReadAll(stream)
                  If answ = "ALLOK" Then
                     Return True
                  Else
                     Return False
                  End If
               Else : Return False
               End If
            Else : Return False
            End If
         Else : Return False
         End If
      End Function

      Public Function GetVersion(progname As String, ByRef Version As String, ByRef URL As String, ByRef Notes As String) As Boolean
         'Response: "version&&&url&&&notes" or "ERROR" or "NOTFOUND"
         If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "VersionCheck")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, progname)
               Answer = ReadAll(stream)
               ' The reply must split into exactly three parts. Example: "2.1&&&u&&&n" sets
               ' Version "2.1", URL "u" and Notes "n". The ByRef outputs are changed only on
               ' success.
               If Answer = "NOTFOUND" Or Answer = "ERROR" Then Return False
               Dim vers() As String = Split(Answer, "&&&")
               If vers.Count <> 3 Then
                  Return False
               Else
                  Version = vers(0)
                  URL = vers(1)
                  Notes = vers(2)
                  Return True
               End If
            Else : Return False
            End If
         Else : Return False
         End If

      End Function

      Public Function GetChecksum(FileKey As String, ByRef RemoteChecksum As String) As Boolean
         If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "GetChecksum")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, FileKey)
               Answer = ReadAll(stream)
               ' An empty reply also counts as failure, because ReadAll returns "" on any read
               ' error.
               If Answer = "NOTFOUND" OrElse Answer = "" Then Return False
               RemoteChecksum = Answer
               Return True
            Else
               Return False
            End If
         Else
            Return False
         End If
      End Function

      Public Function GetInformation(InfoKey As String, ByRef GottenInformation As String) As Boolean
         If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "GetInformation")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, InfoKey)
               Answer = ReadAll(stream)
               ' Same rule as GetChecksum: "NOTFOUND" or an empty reply fails and leaves
               ' GottenInformation unchanged.
               If Answer = "NOTFOUND" OrElse Answer = "" Then Return False
               GottenInformation = Answer
               Return True
            Else
               Return False
            End If
         Else
            Return False
         End If
      End Function

      ''' <summary>
      ''' Like GetVersion, but the program name and the local version must each be acknowledged with
      ''' "Go ahead" before the additional message is sent.
      ''' </summary>
      Public Function GetVersionv2(progname As String, AdditionalMessage As String, LocalVersion As String, ByRef Version As String, ByRef URL As String, ByRef Notes As String) As Boolean
         'Response: "version&&&url&&&notes" or "ERROR" or "NOTFOUND"
         If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "VersionCheckv2")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, progname)
               Answer = ReadAll(stream)
               If Answer = "Go ahead" Then
                  Send(stream, LocalVersion)
                  Answer = ReadAll(stream)
                  If Answer = "Go ahead" Then
                     Send(stream, AdditionalMessage)
                     Answer = ReadAll(stream)
                     If Answer = "NOTFOUND" Or Answer = "ERROR" Then Return False
                     Dim vers() As String = Split(Answer, "&&&")
                     If vers.Count <> 3 Then
                        Return False
                     Else
                        Version = vers(0)
                        URL = vers(1)
                        Notes = vers(2)
                        Return True
                     End If
                  Else
                     Return False
                  End If
               Else
                  Return False
               End If
            Else
               Return False
            End If
         Else
            Return False
         End If
      End Function

      ''' <summary>
      ''' The server answers the key with the file length as text. The client replies "Go ahead" and
      ''' receives the raw bytes. Success requires the written file to be exactly the announced
      ''' length.
      ''' </summary>
      Public Function GetFile(key As String, OutputFile As String, ByRef percentagedone As Double) As Boolean
         If IsConnected Then
            percentagedone = 0
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "SendFile")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, key)
               Answer = ReadAll(stream)
               If IsNumeric(Answer) Then
                  Try
                     Send(stream, "Go ahead")
                     WriteFile(OutputFile, stream, CInt(Answer), percentagedone)
                     If New IO.FileInfo(OutputFile).Length <> CInt(Answer) Then Return False
                     Return True
                  Catch
                     Return False
                  End Try
               End If
            End If
         End If
         Return False
      End Function

      Public Function GetFilev2(key As String, OutputFile As String, UseServerFilename As Boolean, AdditionalMessage As String, ByRef percentagedone As Double) As Boolean
         If IsConnected Then
            percentagedone = 0
            Dim stream As NetworkStream = Client.GetStream
            Send(stream, "SendFilev2")
            Dim Answer As String = ReadAll(stream)
            If Answer = "Go ahead" Then
               Send(stream, key)
               Answer = ReadAll(stream)
               If Answer = "NOTFOUND" Then Return False
               ' The reply must have the form "FN;name". The part after the first semicolon is
               ' taken as the server's file name.
               If Left(Answer, 3) <> "FN;" Then Return False
               Dim ServerFilename As String = Split(Answer, ";")(1)
               ' The message length is sent before the message, so the server knows how many
               ' characters follow.
               Send(stream, AdditionalMessage.Length.ToString)
               Answer = ReadAll(stream)
               If Answer <> "Go ahead" Then Return False
               Send(stream, AdditionalMessage)
               Answer = ReadAll(stream)
               If IsNumeric(Answer) Then
                  Try
                     Send(stream, "Go ahead")
                     If UseServerFilename Then
                        ' Only the name part is kept, so the file is written to the current
                        ' working directory. OutputFile is ByVal, so the caller's variable is not
                        ' changed.
                        OutputFile = IO.Path.GetFileName(ServerFilename)
                        If String.IsNullOrEmpty(OutputFile) Then Return False
                     End If
                     WriteFile(OutputFile, stream, CInt(Answer), percentagedone)
                     If New IO.FileInfo(OutputFile).Length <> CInt(Answer) Then Return False
                     Return True
                  Catch
                     Return False
                  End Try
               End If
            End If
         End If
         Return False
      End Function

#Region "IDisposable Support"
      Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

      ' IDisposable
      Protected Overridable Sub Dispose(disposing As Boolean)
         If Not Me.disposedValue Then
            If disposing AndAlso Client IsNot Nothing Then
               ' The stream is closed only when a handshake succeeded and the socket still reports
               ' connected. The client itself is closed in both cases.
               If _IsConnected AndAlso Client.Connected Then Me.Client.GetStream.Close()
               Client.Close()
            End If
         End If
         Me.disposedValue = True
      End Sub

      ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
      Public Sub Dispose() Implements IDisposable.Dispose
         ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
         Dispose(True)
         GC.SuppressFinalize(Me)
      End Sub

#End Region

   End Class
End Namespace
