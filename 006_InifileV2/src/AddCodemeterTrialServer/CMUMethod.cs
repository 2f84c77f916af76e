/*
 * Runs cmu32.exe from the given folder with --add-server and the server name. It echoes the tool's
 * standard output to the console and reports success only when the tool exits with code 0.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace AddCodemeterTrialServer {
    static class CMUMethod {
        public static bool AddServer(string cmPath, string server) {
            ProcessStartInfo si = new ProcessStartInfo(Path.Combine(cmPath, "cmu32.exe"));
            si.UseShellExecute = false;
            si.CreateNoWindow = true;
            si.RedirectStandardOutput = true;
            si.Arguments = $"--add-server {server}";

            Console.WriteLine("Starting cmu32.exe ...");

            try {
                // Any exception lands in the catch below and gives false, for example when the
                // executable is not in cmPath.
                Process process = Process.Start(si);
                Console.WriteLine("Waiting for process to finish ...");
                Console.WriteLine("*************************************************");
                while (true) {
                    // ReadToEnd blocks until the tool closes its output, so the output is usually
                    // echoed in one piece. After that the loop only waits for HasExited, checking
                    // every 10 ms.
                    if (!process.StandardOutput.EndOfStream) {
                        Console.Write(process.StandardOutput.ReadToEnd());
                    }
                    if (process.HasExited) { break; }
                    Thread.Sleep(10);
                }
                Console.WriteLine("*************************************************");
                Console.WriteLine($"Process finished with exit code {process.ExitCode}");
                return process.ExitCode == 0;
            } catch (Exception e) {
                Console.WriteLine("Failed to run program: " + e.Message);
                return false;
            }
        }
    }
}
