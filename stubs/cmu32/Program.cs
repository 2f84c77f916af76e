// Stand-in for CodeMeter's command-line utility cmu32.exe, which is not on this machine.
// It knows one call, "--add-server NAME", and records NAME as the next ServerN entry of the
// CodeMeter server search list in the registry (Mono's emulated one here). Anything else fails.
using System;
using System.Linq;
using Microsoft.Win32;

static class Program
{
    const string SearchList = @"SOFTWARE\WIBU-SYSTEMS\CodeMeter\Server\CurrentVersion\ServerSearchList";

    static int Main(string[] args)
    {
        if (args.Length != 2 || args[0] != "--add-server")
        {
            Console.WriteLine("usage: cmu32 --add-server NAME");
            return 2;
        }
        using (var list = Registry.LocalMachine.CreateSubKey(SearchList))
        {
            int next = list.GetSubKeyNames().Select(n => int.TryParse(n.Substring(6), out var i) ? i : 0).DefaultIfEmpty(0).Max() + 1;
            using (var entry = list.CreateSubKey("Server" + next))
                entry.SetValue("Address", args[1]);
        }
        Console.WriteLine("Server " + args[1] + " added to the server search list.");
        return 0;
    }
}
