Imports System.IO
Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions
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

    Public Function Options(password As String) As FTPServerOptions
        Return New FTPServerOptions With {.Server = $"127.0.0.1:{Port}", .Username = "job", .Password = password, .UsePassiveMode = True}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Class RemoteTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly ftp As FtpServer

    Public Sub New(ftp As FtpServer)
        Me.ftp = ftp
    End Sub

    Private Shared Function NewJob() As Job
        Dim job As New Job With {.Datasource = "line 3"}
        job.Metadata.Add(New Metadata(MetadataNames.TEMPERATURE, 300))
        job.Data.ImpedanceSpectra.Add(New ImpedanceSpectrum({ActivePoint(), New EISDatapoint(1, 20, -8, False)}))
        job.Evaluation.Type = Evaluation.enumEvaluationType.Wizard
        job.Evaluation.WizardName = "Semicircles"
        Return job
    End Function

    Private Shared Function ActivePoint() As EISDatapoint
        Return New EISDatapoint(1000, 10.5, -0.25)
    End Function

    Private Shared Function ReadJob(text As String) As Job
        Return DirectCast(New XmlSerializer(GetType(Job)).Deserialize(New StringReader(text)), Job)
    End Function

    <Fact>
    Public Sub Job_UploadsToFtpServerCompressedAndPlain()
        Dim job = NewJob()
        Assert.Equal(226, job.UploadToFTPServer(ftp.Options("secret"), True))
        Dim gz = Directory.GetFiles(ftp.Folder, "*.gz").Single()
        Assert.Matches("^Job_\d{17}_\([0-9a-f]{32}\)\.gz$", Path.GetFileName(gz))
        Dim text As String
        Using s As New GZipStream(File.OpenRead(gz), CompressionMode.Decompress), r As New StreamReader(s)
            text = r.ReadToEnd()
        End Using
        Assert.Equal(job.GetXMLText(), text)
        Dim back = ReadJob(text)
        Assert.Equal("line 3", back.Datasource)
        Assert.Equal(Evaluation.enumEvaluationType.Wizard, back.Evaluation.Type)
        Assert.Equal(300.0, back.Metadata.Single().Value)
        Dim points = back.Data.ImpedanceSpectra.Single().Data
        Assert.Equal("1/20/-8/False 1000/10.5/-0.25/True", String.Join(" ", points.Select(Function(p) $"{p.Impedance.Frequency}/{p.Impedance.Real}/{p.Impedance.Imaginary}/{p.Active}")))

        Assert.Equal(226, job.UploadToFTPServer(ftp.Options("secret"), False))
        Assert.Equal(job.GetXMLText(), File.ReadAllText(Directory.GetFiles(ftp.Folder, "*.xml").Single()))
    End Sub

    <Fact>
    Public Sub Job_UploadErrorsAreReturnedNotThrown()
        ' A refused login gives the server's status code after the retries.
        Assert.Equal(530, NewJob().UploadToFTPServer(ftp.Options("wrong"), True))
        ' No LanteTix Remote WCF node listens here; the failure comes back as an exception object.
        Assert.NotNull(NewJob().UploadByWCF("127.0.0.1:1", "node"))
    End Sub

End Class
