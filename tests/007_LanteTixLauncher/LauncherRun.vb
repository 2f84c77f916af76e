Imports System.IO
Imports System.Threading

' Runs a launcher from a copy of bin/ (its exe, the stand-in it starts, the libraries) with a
' NOSTARTUPWARNING file and its own HOME, under the test's X display. The licence dialog is
' driven through the X windows Mono gives each control, named by its text (xdotool). The program
' the launcher starts is found by its command line in /proc.
Public Class LauncherRun
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "launcher-" & Guid.NewGuid().ToString("N"))
    Public Proc As Process
    Private ReadOnly Launcher, Child As String

    Public Sub New(launcher As String, child As String)
        Me.Launcher = launcher
        Me.Child = child
        Dim bin = Path.GetDirectoryName(Path.GetDirectoryName(New Uri(GetType(LauncherRun).Assembly.CodeBase).LocalPath))
        Directory.CreateDirectory(Dir)
        For Each f In {launcher, launcher & ".config", child, "WibuCmNET.dll"}.Select(Function(n) Path.Combine(bin, n)).Concat(Directory.GetFiles(bin, "System.*.dll"))
            File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        File.WriteAllText(Path.Combine(Dir, "NOSTARTUPWARNING"), "")
    End Sub

    Public Sub Start(args As String)
        Dim psi As New ProcessStartInfo("mono", $"""{Path.Combine(Dir, Launcher)}"" {args}") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = Dir
        psi.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(Dir, ".local", "share")
        Proc = Process.Start(psi)
    End Sub

    Private Shared Function XDoTool(args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    ''' <summary>The first X window whose name fits the pattern, once it is there (Nothing after 30 s).</summary>
    Public Function WaitWindow(pattern As String, Optional notId As String = Nothing) As String
        For i = 1 To 300
            Dim id = Visible(pattern).FirstOrDefault()
            If id IsNot Nothing AndAlso id <> notId Then Return id
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Private Shared Function Visible(pattern As String) As String()
        Return XDoTool($"search --onlyvisible --name ""{pattern}""").Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Clicks a button until its window goes (a click that comes before the dialog takes input is lost).</summary>
    Public Sub Click(pattern As String)
        Dim id = WaitWindow(pattern)
        For i = 0 To 49
            If i Mod 10 = 0 Then XDoTool($"mousemove --window {id} 5 5 click 1")
            Thread.Sleep(100)
            If Not Visible(pattern).Contains(id) Then Return
        Next
    End Sub

    ''' <summary>The arguments of the started child (after its path), or Nothing while none runs.</summary>
    Public Function ChildArgs() As String()
        Dim exe = Path.Combine(Dir, Child)
        For Each d In Directory.GetDirectories("/proc")
            Try
                Dim argv = File.ReadAllText(Path.Combine(d, "cmdline")).TrimEnd(ChrW(0)).Split(ChrW(0))
                Dim i = Array.IndexOf(argv, exe)
                If i >= 0 AndAlso Path.GetFileName(d) <> Proc.Id.ToString() Then Return argv.Skip(i + 1).ToArray()
            Catch ex As IOException
            End Try
        Next
        Return Nothing
    End Function

    Public Function WaitChildArgs() As String()
        For i = 1 To 300
            Dim a = ChildArgs()
            If a IsNot Nothing Then Return a
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim exe = Path.Combine(Dir, Child)
        For Each d In Directory.GetDirectories("/proc")
            Try
                If File.ReadAllText(Path.Combine(d, "cmdline")).Split(ChrW(0)).Contains(exe) Then Process.GetProcessById(CInt(Path.GetFileName(d))).Kill()
            Catch ex As Exception
            End Try
        Next
        If Proc IsNot Nothing AndAlso Not Proc.HasExited Then Proc.Kill()
        Proc?.WaitForExit(5000)
        Try
            Directory.Delete(Dir, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
