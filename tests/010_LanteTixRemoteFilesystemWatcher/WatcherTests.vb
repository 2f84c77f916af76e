Imports System.IO
Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions
Imports LanteTix_SDK.Tools
Imports LanteTixRemote_FilesystemWatcher
Imports Xunit

' A real FTP server (Debian's python3-pyftpdlib) on the loopback interface, user "job", password
' "secret", writing into a temporary folder.
Public Class FtpServer
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Port As Integer
    Private ReadOnly server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim python = If(File.Exists("/usr/bin/python3"), "/usr/bin/python3", "python3")
        server = Process.Start(New ProcessStartInfo(python, $"-m pyftpdlib -i 127.0.0.1 -p {Port} -w -d {Folder} -u job -P secret") With {.UseShellExecute = False, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("FTP server did not start")
    End Sub

    ' The jobs uploaded so far, read back from the server's folder.
    Public Function Jobs() As List(Of Job)
        Return Directory.GetFiles(Folder, "*.gz").Select(Function(f)
                                                              Using s As New GZipStream(File.OpenRead(f), CompressionMode.Decompress)
                                                                  Return CType(New XmlSerializer(GetType(Job)).Deserialize(s), Job)
                                                              End Using
                                                          End Function).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

' The main form as the program starts it: Load reads My.Settings, the options are set in the
' options control's grid objects, the button starts the watcher and the log shows what happened.
Public Class WatcherTests
    Implements IClassFixture(Of FtpServer), IDisposable

    Private ReadOnly ftp As FtpServer
    Private ReadOnly watched As String = Path.Combine(Path.GetTempPath(), "watch" & Guid.NewGuid().ToString("N"))
    Private form As frmMain

    Public Sub New(ftp As FtpServer)
        Me.ftp = ftp
        Directory.CreateDirectory(watched)
        For Each f In Directory.GetFiles(ftp.Folder)
            File.Delete(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        Directory.Delete(watched, True)
    End Sub

    Private Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Function Options() As LanteTixRemoteOptions
        Return Ctl(Of LanteTixRemoteOptions)(form, "LanteTixRemoteOptions1")
    End Function

    Private Function Log() As String
        Return Ctl(Of RichTextBox)(form, "RichTextBox1").Text
    End Function

    ' Pumps the form's messages (the watcher threads log through Invoke) until the condition holds.
    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional ms As Integer = 10000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Shows a new main form, sets every watcher option (saved ones from other tests included) and
    ' the connection to the FTP server, then lets the test change what it needs.
    Private Function Show(Optional change As Action(Of FileWatcherSettings, LanteTixRemoteOptions.ConnectionSettings) = Nothing) As FileWatcherSettings
        form = New frmMain
        form.Show()
        Dim s = CType(Options().AdditionalSettings("Filesystem Watcher Settings"), FileWatcherSettings)
        s.Path = watched : s.Filter = "" : s.WatchSubfolders = False : s.UnchangedUploadDelay = 500
        s.Filehandling = FileWatcherSettings.enumFilehandlingType.KnownFormat : s.UnknownFormatName = ""
        s.Separator = FileWatcherSettings.enumSeparator.Whitespace : s.InvertZImag = False
        s.FrequencyColumn = 1 : s.ZRealColumn = 2 : s.ZImagColumn = 3
        Dim c = Options().GetConnection()
        c.ConnectionType = LanteTixRemoteOptions.ConnectionSettings.enumConnectionType.FTP
        c.FTPConnection = New FTPServerOptions With {.Server = $"127.0.0.1:{ftp.Port}", .Username = "job", .Password = "secret", .UsePassiveMode = True}
        If change IsNot Nothing Then change(s, c)
        Return s
    End Function

    Private Sub StartStop()
        Ctl(Of Button)(form, "btnStartStop").PerformClick()
    End Sub

    ' Writes a file into the watched folder and waits until it is handled.
    Private Sub Drop(name As String, content As String)
        Dim handled = Log().Split(CChar(vbLf)).Count(Function(l) l.Contains("File handled"))
        File.WriteAllText(Path.Combine(watched, name), content)
        Assert.True(WaitFor(Function() Log().Split(CChar(vbLf)).Count(Function(l) l.Contains("File handled")) > handled), Log())
    End Sub

    <Fact>
    Public Sub KnownFormat_FileIsUploadedAsBase64Job()
        Show()
        StartStop()
        Assert.Contains("Watcher started in path " & watched, Log())
        Assert.False(Options().Enabled)
        Drop("a.dat", "any content" & vbLf)
        Dim job = ftp.Jobs().Single()
        Assert.Equal(Data.enumDataType.Base64String, job.Data.Type)
        Assert.Equal("any content" & vbLf, Text.Encoding.UTF8.GetString(Convert.FromBase64String(job.Data.Base64Data)))
        StartStop()
        Assert.Contains("Watcher stopped.", Log())
        Assert.True(Options().Enabled)
    End Sub

    <Fact>
    Public Sub UnknownFormat_ColumnsBecomeOneSpectrum_NamedFormatGoesAsText()
        Dim s = Show(Sub(o, c)
                         o.Filehandling = FileWatcherSettings.enumFilehandlingType.UnknownFormat
                         o.Separator = FileWatcherSettings.enumSeparator.Comma
                         o.ZRealColumn = 1 : o.ZImagColumn = 2 : o.FrequencyColumn = 3
                         o.InvertZImag = True
                     End Sub)
        StartStop()
        ' The header and the short row do not parse and are skipped.
        Drop("s.csv", "Zre,Zim,f" & vbLf & "10.5,-0.25,1000" & vbLf & "20,-8,1" & vbLf & "5,6" & vbLf)
        Dim spectrum = ftp.Jobs().Single().Data.ImpedanceSpectra.Single()
        Assert.Equal(Path.Combine(watched, "s.csv"), spectrum.SourceFilename)
        Assert.Equal("Filesystem Watcher", spectrum.Datasource)
        Assert.Equal("1/20/8 1000/10.5/0.25", String.Join(" ", spectrum.Data.Select(Function(p) $"{p.Impedance.Frequency}/{p.Impedance.Real}/{p.Impedance.Imaginary}")))

        s.UnknownFormatName = "MyFormat"
        File.Delete(Directory.GetFiles(ftp.Folder).Single())
        Drop("t.txt", "plain text")
        Dim job = ftp.Jobs().Single()
        Assert.Equal(Data.enumDataType.TextData, job.Data.Type)
        Assert.Equal("plain text", job.Data.TextData)
        Assert.Equal("MyFormat", job.Data.TextDataFormatName)
        Assert.Empty(job.Data.ImpedanceSpectra)

        ' Whitespace columns aligned with leading spaces.
        s.UnknownFormatName = "" : s.Separator = FileWatcherSettings.enumSeparator.Whitespace
        File.Delete(Directory.GetFiles(ftp.Folder).Single())
        Drop("u.txt", "  10.5   -0.25   1000" & vbLf)
        Assert.Equal(1, ftp.Jobs().Single().Data.ImpedanceSpectra.Single().Data.Count)
        StartStop()
    End Sub

    <Fact>
    Public Sub FileChangedBeforeTheDelayIsUploadedOnce_DeletedFileIsNot()
        ' Without the timer restart the file would be sent after "first second" and again later.
        Show(Sub(o, c) o.UnchangedUploadDelay = 1000)
        StartStop()
        Dim gone = Path.Combine(watched, "gone.dat")
        File.WriteAllText(gone, "x")
        Assert.True(WaitFor(Function() Log().Contains("Added file to queue: gone.dat.")), Log())
        File.Delete(gone)
        Assert.True(WaitFor(Function() Log().Contains("Removing file from queue: gone.dat.")), Log())
        ' An event for a file that is already gone again (e.g. a temporary file) is ignored.
        Dim w = CType(GetType(frmMain).GetField("_Watcher", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), FileSystemWatcher)
        GetType(FileSystemWatcher).GetMethod("OnCreated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {New FileSystemEventArgs(WatcherChangeTypes.Created, watched, "tmp.dat")})
        Assert.DoesNotContain("tmp.dat", Log())
        Dim changed = Path.Combine(watched, "changed.dat")
        File.WriteAllText(changed, "first")
        For Each part In {" second", " third"}
            WaitFor(Function() False, 650)
            File.AppendAllText(changed, part)
        Next
        Assert.True(WaitFor(Function() Log().Contains("File handled")), Log())
        WaitFor(Function() False, 2000)
        Dim job = ftp.Jobs().Single()
        Assert.Equal("first second third", Text.Encoding.UTF8.GetString(Convert.FromBase64String(job.Data.Base64Data)))
        Assert.DoesNotContain("File handled: " & gone, Log())
        StartStop()
    End Sub

    <Fact>
    Public Sub WcfConnection_ErrorIsLogged()
        ' No LanteTix Remote WCF node listens here (and Mono's WCF cannot build its binding).
        Show(Sub(o, c)
                 c.ConnectionType = LanteTixRemoteOptions.ConnectionSettings.enumConnectionType.WCF
                 c.Address = "127.0.0.1:1"
                 c.Identifier = "node"
             End Sub)
        StartStop()
        Drop("w.dat", "w")
        Assert.Contains("WCF Error: ", Log())
        Assert.Empty(ftp.Jobs())
        StartStop()
    End Sub

    <Fact>
    Public Sub InvalidPath_ShowsMessageAndDoesNotWatch()
        Show(Sub(o, c) o.Path = Path.Combine(watched, "missing"))
        Dim caption As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form)
                               If box Is Nothing Then Return
                               caption = box.Text
                               t.Stop()
                               box.Close()
                           End Sub
        t.Start()
        StartStop()
        Assert.Equal("Error", caption)
        Assert.DoesNotContain("Watcher started", Log())
        Assert.True(Options().Enabled)
    End Sub

    <Fact>
    Public Sub OptionsAndWindowComeBackAfterRestart()
        Show(Sub(o, c)
                 o.UnchangedUploadDelay = 1234
                 o.Separator = FileWatcherSettings.enumSeparator.TAB
                 c.Identifier = "node 7"
             End Sub)
        Options().GetJob().Datasource = "line 3"
        form.Size = New Size(700, 500)
        form.Location = New Point(30, 40)
        Ctl(Of SplitContainer)(form, "SplitContainer1").SplitterDistance = 300
        form.Close()

        form = New frmMain
        form.Show()
        Dim s = CType(Options().AdditionalSettings("Filesystem Watcher Settings"), FileWatcherSettings)
        Assert.Equal(watched, s.Path)
        Assert.Equal(1234, s.UnchangedUploadDelay)
        Assert.Equal(FileWatcherSettings.enumSeparator.TAB, s.Separator)
        Assert.Equal("node 7", Options().GetConnection().Identifier)
        Assert.Equal($"ftp://127.0.0.1:{ftp.Port}/", Options().GetConnection().FTPConnection.Server)
        Assert.Equal("line 3", Options().GetJob().Datasource)
        Assert.Equal(New Size(700, 500), form.Size)
        Assert.Equal(New Point(30, 40), form.Location)
        Assert.Equal(300, Ctl(Of SplitContainer)(form, "SplitContainer1").SplitterDistance)
    End Sub
End Class
