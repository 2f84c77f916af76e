' Stand-in licence relay server (see RelayServer.vb): LicenceRelay.exe [port], default 57342.
Module Program
    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 57342)
        Dim server As New RelayServer(port)
        AddHandler server.Refused, Sub(u) Console.WriteLine($"Refused the login of '{u}' (NOTAUTHENTICATED).")
        server.Start()
        Console.WriteLine($"Licence relay stand-in on 127.0.0.1:{server.Port}; it refuses every login.")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
