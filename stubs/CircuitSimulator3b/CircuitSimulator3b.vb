' Stand-in for CircuitSimulator3b.exe, the Circuit Simulator program, which is not in the repo. The launcher
' (003, CircuitSimulator3.exe) starts it from its own folder after the licence dialog; this stand-in only
' opens a window that lists the arguments it received, one a line, so a run shows what the
' launcher forwarded.
Module StandIn
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim f As New Form With {.Text = "CircuitSimulator3b (stand-in)", .Width = 480, .Height = 240}
        f.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(8),
            .Text = $"Arguments ({args.Length}):" & vbCrLf & String.Join(vbCrLf, args.Select(Function(a) "[" & a & "]"))})
        Application.Run(f)
    End Sub
End Module
