Imports System.IO
Imports Xunit

' CircuitSimulator3.exe as a user starts it: the dongle stand-in refuses, so the licence dialog
' (007's) comes every time, and CircuitSimulator3b.exe starts only through its Ignore button.
Public Class LauncherTests
    Private Const Dialog = "^No valid license was found!$"

    <Fact>
    Public Sub RetryChecksAgainAndOnlyIgnoreStartsTheSimulatorWithTheArgumentsForwarded()
        Using r As New LauncherRun("CircuitSimulator3.exe", "CircuitSimulator3b.exe")
            r.Start("a ""b c"" ""d\""e f""")
            Dim first = r.WaitWindow(Dialog)
            Assert.NotNull(first)
            r.Click("^Retry$")
            Assert.NotNull(r.WaitWindow(Dialog, notId:=first))
            Assert.Null(r.ChildArgs())
            r.Click("^Ignore$")
            Assert.Equal({"a", "b c", "d""e f", "/managedcall"}, r.WaitChildArgs())
        End Using
    End Sub

    <Fact>
    Public Sub CorruptSettingsFileIsDeletedAndLogged_AbortEndsWithoutStart()
        Using r As New LauncherRun("CircuitSimulator3.exe", "CircuitSimulator3b.exe")
            ' Where Mono keeps the per-user file that ConfigurationManager opens for CircuitSimulator3.exe.
            Dim config = Path.Combine(r.Dir, ".local/share/CircuitSimulator3.exe_evidencehere/1.0.0.0/user.config")
            Directory.CreateDirectory(Path.GetDirectoryName(config))
            File.WriteAllText(config, "<configuration><userSettings")
            r.Start("")
            Assert.NotNull(r.WaitWindow(Dialog))
            Assert.False(File.Exists(config))
            Assert.Contains("(CS3Launcher) Corrupt configuration encountered, deleting old config file.", File.ReadAllText(Path.Combine(r.Dir, "LanteTixStartupLog.txt")))
            r.Click("^Abort$")
            Assert.True(r.Proc.WaitForExit(10000))
            Assert.Null(r.ChildArgs())
            ' A corrupt settings file that the repair does not delete: the launcher says it cannot start and ends.
            File.WriteAllText(Directory.GetFiles(Path.Combine(r.Dir, ".local/share/CS3Launcher"), "user.config", SearchOption.AllDirectories).Single(), "<configuration><userSettings")
            r.Start("")
            Assert.NotNull(r.WaitWindow("^CS3 Launcher is unable to start.$"))
            r.Click("^OK$")
            Assert.True(r.Proc.WaitForExit(10000))
            Assert.Equal(0, r.Proc.ExitCode)
            Assert.Null(r.ChildArgs())
        End Using
    End Sub

    <Fact>
    Public Sub IgnoreWithoutTheProgramSaysItWasNotFoundAndEnds()
        Using r As New LauncherRun("CircuitSimulator3.exe", "CircuitSimulator3b.exe")
            File.Delete(Path.Combine(r.Dir, "CircuitSimulator3b.exe"))
            r.Start("")
            r.Click("^Ignore$")
            Assert.NotNull(r.WaitWindow("^Circuit Simulator not found$"))
            r.Click("^OK$")
            Assert.True(r.Proc.WaitForExit(10000))
        End Using
    End Sub
End Class
