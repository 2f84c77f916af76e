using System;
using System.Diagnostics;
using System.IO;
using Inifile_V2;
using Microsoft.Win32;
using Xunit;

public class InifileV2Tests
{
    static readonly string Bin = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".."));

    [Fact]
    public void ReadChangeWriteAndReadAgain()
    {
        var path = Path.GetTempFileName();
        File.WriteAllText(path, "; head\n[Server]\nAddress=old\nAllow=[local]\n; note\n[Other]\nx=1=2\n");
        var ini = Inifile_v2.FromFile(path);
        Assert.Equal(new[] { "Server", "Other" }, ini.GetSectionTitles());
        Assert.Equal("2", ini.Section("Other").Entries.GetValue("x=1"));   // greedy key, as written
        Assert.Equal("[local]", ini.Section("Server").Entries.GetValue("Allow"));
        ini.Section("Server").Entries.SetOrAddValue("Address", "new");
        ini.Section("Server").Entries.SetOrAddValue("Port", "22350");
        File.WriteAllText(path, ini.ToString());

        var again = Inifile_v2.FromFile(path);
        Assert.Equal("new", again.Section("Server").Entries.GetValue("Address"));
        Assert.Equal("22350", again.Section("Server").Entries.GetValue("Port"));
        Assert.Null(again.Section("server"));
        Assert.Contains("; head", again.ToString());
        File.Delete(path);
    }

    static (int code, string output) RunTrialServerTool()
    {
        var si = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "AddCodemeterTrialServer.exe") + "\"")
        { UseShellExecute = false, RedirectStandardOutput = true };
        using (var p = Process.Start(si))
        {
            var output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return (p.ExitCode, output);
        }
    }

    [Fact]
    public void TrialServerIsAddedThroughCmu32OrCodemeterIsReportedMissing()
    {
        const string cmKey = @"SOFTWARE\WIBU-SYSTEMS\CodeMeter\Server\CurrentVersion";
        Registry.LocalMachine.DeleteSubKeyTree(@"SOFTWARE\WIBU-SYSTEMS", false);

        var missing = RunTrialServerTool();
        Assert.Equal(1, missing.code);
        Assert.Contains("Codemeter was not found", missing.output);

        // A CodeMeter install: its key with ExePath, and the stand-in cmu32.exe in that folder.
        var cmDir = Path.Combine(Path.GetTempPath(), "codemeter-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(cmDir);
        File.Copy(Path.Combine(Bin, "cmu32.exe"), Path.Combine(cmDir, "cmu32.exe"));
        try
        {
            using (var k = Registry.LocalMachine.CreateSubKey(cmKey)) k.SetValue("ExePath", cmDir);
            var added = RunTrialServerTool();
            Assert.Equal(0, added.code);
            Assert.Contains("Server added successfully.", added.output);
            using (var list = Registry.LocalMachine.OpenSubKey(cmKey + @"\ServerSearchList\Server1"))
                Assert.Equal("dongle.trialserver.example", list.GetValue("Address"));
        }
        finally
        {
            Registry.LocalMachine.DeleteSubKeyTree(@"SOFTWARE\WIBU-SYSTEMS", false);
            Directory.Delete(cmDir, true);
        }
    }
}
