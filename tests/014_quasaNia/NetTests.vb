Imports quasaNia.jwNetTools
Imports Xunit

Public Class NetTests
    <Fact>
    Public Sub ClientTalksToStandInUpdateServer()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "q014srv" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "files"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "information"))
        IO.File.WriteAllText(IO.Path.Combine(dir, "versions.txt"), "LanteTix" & vbTab & "3.1" & vbTab & "http://localhost/u" & vbTab & "notes")
        IO.File.WriteAllText(IO.Path.Combine(dir, "information", "motd.txt"), "hello")
        Dim payload = Enumerable.Range(0, 20000).Select(Function(i) CByte(i Mod 251)).ToArray()
        IO.File.WriteAllBytes(IO.Path.Combine(dir, "files", "update.bin"), payload)
        Dim server As New jwProgramServer.Server(dir, 0)
        Try
            Using c As New clsClientFunctions()
                c.Connect("127.0.0.1", server.Port, "jwProgramServer")
                Assert.True(c.IsConnected)
                Assert.True(c.Ping())
                Dim ver = "", url = "", notes = "", info = "", sum = "", pct As Double
                Assert.True(c.GetVersion("LanteTix", ver, url, notes))
                Assert.Equal("3.1", ver)
                Assert.False(c.GetVersion("Other", ver, url, notes))
                Assert.True(c.GetInformation("motd", info))
                Assert.Equal("hello", info)
                Assert.True(c.GetChecksum("update.bin", sum))
                Assert.Equal(quasaNia.Security.Hashing.clsHashing.GetHash(payload), sum)
                Dim outFile = IO.Path.Combine(dir, "out.bin")
                Assert.True(c.GetFile("update.bin", outFile, pct))
                Assert.Equal(payload, IO.File.ReadAllBytes(outFile))
                Assert.True(c.SendMessage("LanteTix", "me", "me@example.org", "topic", "text"))
                Assert.Contains("me&&&me@example.org&&&topic&&&text", IO.File.ReadAllText(IO.Path.Combine(dir, "messages.txt")))
            End Using
        Finally
            server.Stop()
            IO.Directory.Delete(dir, True)
        End Try
        Dim refused As New clsClientFunctions()
        refused.Connect("127.0.0.1", 1, "jwProgramServer")
        Assert.False(refused.IsConnected)
        refused.Dispose()
    End Sub

    <Fact>
    Public Sub MailSenderSendsThroughLoopbackSmtpServer()
        Dim port = New Random().Next(20000, 40000)
        Dim psi As New ProcessStartInfo("/usr/bin/python3", $"-u -m aiosmtpd -n -l 127.0.0.1:{port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim output As New Text.StringBuilder()
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock output
                                                     output.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.BeginOutputReadLine()
            Try
                Dim ex As Exception = Nothing
                For i = 1 To 50
                    ex = MailSender.SendMailSync("127.0.0.1", port, False, 5000, "user", "pw", "body text", "Subject 014", "to@example.org", "from@example.org", Nothing)
                    If ex Is Nothing Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Null(ex)
                Dim attached = IO.Path.Combine(IO.Path.GetTempPath(), "att014" & Guid.NewGuid().ToString("N") & ".txt")
                IO.File.WriteAllText(attached, "attached text")
                Dim ms As New MailSender("async body", "Async 014", "to@example.org", "from@example.org", "user", "pw") With {.Attachments = New List(Of String) From {attached}}
                Dim id = ms.SendGeneric("127.0.0.1", port, False, 5000)
                For i = 1 To 100
                    If Not ms.IsSending Then Exit For
                    Threading.Thread.Sleep(50)
                Next
                Assert.Equal(MailSender.SendStatus.Successful, ms.MessageStates(id))
                Threading.Thread.Sleep(300)
                SyncLock output
                    Assert.Contains("Subject 014", output.ToString())
                    Assert.Contains("Async 014", output.ToString())
                    Assert.Contains(IO.Path.GetFileName(attached), output.ToString())
                End SyncLock
                IO.File.Delete(attached)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub
End Class
