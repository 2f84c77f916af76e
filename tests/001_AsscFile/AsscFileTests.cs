using System;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;
using Xunit;

public class AsscFileTests
{
    static string Run(params string[] args)
    {
        var exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "AsscFile.exe"));
        var si = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", Array.ConvertAll(args, a => "\"" + a + "\"")))
        { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardInput = true };
        using (var p = Process.Start(si))
        {
            var output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return output;
        }
    }

    [Fact]
    public void AssociatesEndingWithProgram()
    {
        try
        {
            Assert.Contains("Registry keys set successfully.", Run("asctest", "/usr/bin/app", "Test file", "/usr/share/app.ico"));
            var root = Registry.ClassesRoot;
            Assert.Equal("ASCTEST", root.OpenSubKey(".asctest").GetValue(""));
            Assert.Equal("Test file", root.OpenSubKey("ASCTEST").GetValue(""));
            Assert.Equal("/usr/bin/app \"%l\" ", root.OpenSubKey(@"ASCTEST\shell\open\command").GetValue(""));
            Assert.Equal("/usr/share/app.ico", root.OpenSubKey(@"ASCTEST\DefaultIcon").GetValue(""));
        }
        finally
        {
            Registry.ClassesRoot.DeleteSubKeyTree(".asctest", false);
            Registry.ClassesRoot.DeleteSubKeyTree("ASCTEST", false);
        }
    }

    [Fact]
    public void WrongArgumentCountPrintsSyntax()
    {
        Assert.Contains("Syntax: AsscFile.exe", Run("a", "b"));
        Assert.Contains("Syntax: AsscFile.exe", Run("a", "b", "c", "d", "e"));
    }
}
