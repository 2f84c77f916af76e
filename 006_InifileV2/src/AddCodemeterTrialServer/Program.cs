/*
 * Registers a fixed trial server address with the runtime whose install folder is read from the
 * local machine registry. It first runs cmu32.exe through CMUMethod.AddServer. Only if that fails
 * does it write the address itself, as a new numbered subkey under ServerSearchList, after
 * checking that no subkey already holds it. That fallback keeps a strict order: stop the service,
 * wait until the ini file in the install folder (if present) can be opened, write the registry
 * entry, then start the service again. Failures are printed and end the process with exit code 1.
 */
using Inifile_V2;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.ServiceProcess;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;

namespace AddCodemeterTrialServer {
    class Program {
        /// <summary>
        /// Install folder, set once in Main and used by the ini-file helpers to build the ini path;
        /// it is null until GetCodemeterPath has run.
        /// </summary>
        static string cmPath;

        static void Main(string[] args) {
            Console.WriteLine("Adding the LanteTix Trial Server address to Codemeter...");
            Console.WriteLine();
            Console.WriteLine("This step is only relevant if you want to use the LanteTix Trial Version!");
            Console.WriteLine();

            cmPath = GetCodemeterPath();
            // A null path (no install key or no ExePath value) and a folder that does not exist on
            // disk are both treated as not installed.
            if (string.IsNullOrEmpty(cmPath) || !Directory.Exists(cmPath)) {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("**************************************************************************");
                Console.WriteLine("Codemeter was not found. It may not be installed properly.");
                Console.WriteLine("Try to reinstall LanteTix, or add the server manually using localhost:22350.");
                Console.WriteLine("**************************************************************************");
                Console.ResetColor();
                Environment.ExitCode = 1;
                return;
            }

            // The tool's exit code decides the route. Exit code 0 ends the program here with
            // success; any other code, or a failure to start the tool, falls through to editing
            // the registry directly.
            var success = CMUMethod.AddServer(cmPath, "dongle.trialserver.example");
            if (success) {
                Console.WriteLine("Server added successfully.");
                Environment.ExitCode = 0;
                Environment.Exit(0);
                return;
            }

            Console.WriteLine("The default method to add the LanteTix Trial Server to Codemeter failed. Trying manual method...");

            var inifilepath = Path.Combine(cmPath, "Codemeter.ini");
            // On this route the ini file is never edited and only triggers a warning, but its
            // presence later makes the code wait until the file can be opened.
            bool hasIni = File.Exists(inifilepath);
            if (hasIni) {
                Console.ForegroundColor = ConsoleColor.Yellow;
                Console.WriteLine("Warning: Codemeter.ini file was found. Server search list entry may not work!");
                Console.ResetColor();
            }

            // Both delegates target the registry versions; HasDongleEntry_INI and AddServer_INI
            // have the same Func<bool> shape.
            Func<bool> hasentry = HasDongleEntry_640a;
            Func<bool> addentry = AddServer_640a;

            // An existing entry ends the run before the service is touched, leaving the exit code
            // at its default of 0.
            if (hasentry()) {
                Console.WriteLine("**************************************************************************");
                Console.WriteLine("Entry for the LanteTix Trial Server already present. Aborting.");
                Console.WriteLine("**************************************************************************");
                return;
            }

            // If stopping fails (any exception, including the 60 second wait running out), the
            // service is started again so it is not left down, and the program quits with 1
            // without writing anything.
            if (!StopCodemeter()) {
                Console.WriteLine("**************************************************************************");
                Console.WriteLine("Trying to restart the Codemeter Service...");
                if (!StartCodemeter()) {
                    Console.WriteLine("Could not restart the Codemeter Service. You may need to reinstall LanteTix or restart your computer...");
                }
                Console.WriteLine("**************************************************************************");
                Environment.ExitCode = 1;
                Environment.Exit(1);
                return;
            }

            // After the stop, the file is polled until it opens for reading, for up to 60 seconds.
            // A timeout only prints a message, and the run goes on to the registry write.
            if (hasIni) {
                Console.Write("Waiting for file handle release...");
                WaitForFileRelease(Path.Combine(cmPath, "Codemeter.ini"), TimeSpan.FromSeconds(60));
                Console.WriteLine("Done.");
            }

            // A failed write exits with 1 without calling StartCodemeter.
            if (!addentry()) {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("**************************************************************************");
                Console.WriteLine("Could not add the server entry...");
                Console.WriteLine("**************************************************************************");
                Console.ResetColor();
                Environment.ExitCode = 1;
                Environment.Exit(1);
                return;
            }

            // Restarting is the last step; exit code 0 is reported only when StartCodemeter
            // returns true.
            if (!StartCodemeter()) {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("**************************************************************************");
                Console.WriteLine("Could not restart the Codemeter Service. You may need to reinstall LanteTix or restart your computer.");
                Console.WriteLine("**************************************************************************");
                Console.ResetColor();
                Environment.ExitCode = 1;
                Environment.Exit(1);
                return;
            }

            Environment.ExitCode = 0;
            Environment.Exit(0);
        }

        /// <summary>
        /// Returns true when the install key opens in the given registry view; a null from
        /// OpenSubKey means the key is absent in that view.
        /// </summary>
        private static bool FoundCodemeter(RegistryView regview) {
            using (RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, regview)) {
                using (RegistryKey currentVersionKey = key.OpenSubKey($"SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion")) {
                    return currentVersionKey != null;
                }
            }
        }

        /// <summary>
        /// Probes the 64-bit view first, then the 32-bit view, so the 64-bit view wins when the key
        /// is in both. RegistryView.Default serves as the not-found result, which GetCodemeterPath,
        /// AddServer_640a and HasDongleEntry_640a test for.
        /// </summary>
        private static RegistryView GetCorrectRegView() {
            var view = RegistryView.Default;

            if (FoundCodemeter(RegistryView.Registry64)) {
                view = RegistryView.Registry64;
            } else if (FoundCodemeter(RegistryView.Registry32)) {
                view = RegistryView.Registry32;
            }

            return view;
        }

        /// <summary>
        /// Reads the ExePath value of the install key in the chosen view and returns it as a
        /// string. Main uses it as the folder for cmu32.exe and the ini file. A missing view, key
        /// or value prints a message and gives null.
        /// </summary>
        private static string GetCodemeterPath() {
            var view = GetCorrectRegView();
            if (view == RegistryView.Default) {
                Console.WriteLine("Codemeter not found!");
                return null;
            }

            using (RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view)) {
                using (RegistryKey currentVersionKey = key.OpenSubKey(@"SOFTWARE\WIBU-SYSTEMS\CodeMeter\Server\CurrentVersion")) {
                    if (currentVersionKey == null) {
                        Console.WriteLine("Codemeter not found!");
                        return null;
                    }
                    var exepath = currentVersionKey.GetValue("ExePath");
                    if (exepath == null) {
                        Console.WriteLine("Codemeter not found!");
                        return null;
                    }
                    Console.WriteLine("Found Codemeter at: " + exepath.ToString());
                    return exepath.ToString();
                }
            }
        }

        /// <summary>
        /// Any exception from the service controller gives false. This includes a missing service,
        /// or WaitForStatus throwing when its 60 seconds run out.
        /// </summary>
        private static bool StopCodemeter() {
            try {
                Console.Write("Stopping the Codemeter Service...");
                var ctl = new ServiceController("CodeMeter Runtime Server");
                // A service that is already stopped counts as success. A stop already in progress
                // is not requested again, only waited on.
                if (ctl.Status == ServiceControllerStatus.Stopped) {
                    Console.WriteLine("Already stopped.");
                    return true;
                }
                if (ctl.Status != ServiceControllerStatus.StopPending) {
                    ctl.Stop();
                }
                // The dot printer runs on a pool thread while this thread blocks in WaitForStatus,
                // and is cancelled as soon as the wait returns.
                CancellationTokenSource cancel = new CancellationTokenSource();
                Task.Run(() => {
                    AddPoints(cancel.Token);
                });
                ctl.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(60));
                cancel.Cancel();
                Console.WriteLine("Done.");
                return true;
            } catch (Exception e) {
                Console.WriteLine();
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("Error stopping the Codemeter Service: " + e.Message);
                Console.ResetColor();
                return false;
            }
        }

        /// <summary>
        /// Tries to open the file for reading every 250 ms until it succeeds or Timeout has passed
        /// since the first try, so 60 seconds allows roughly 240 attempts. FileNotFoundException is
        /// an IOException, so a missing file is also retried until the timeout.
        /// UnauthorizedAccessException is not, and leaves the method.
        /// </summary>
        private static void WaitForFileRelease(string fn, TimeSpan Timeout) {
            bool success = false;
            DateTime start = DateTime.Now;
            do {
                try {
                    using (File.OpenRead(fn)) {
                        success = true;
                    }
                } catch (IOException) {
                    success = false;
                }
                if (!success) {
                    Thread.Sleep(250);
                }
                // The check runs after the sleep, so the method can run past Timeout by up to one
                // wait plus one open attempt. It then returns without signalling failure to the
                // caller.
                if (DateTime.Now - start > Timeout) {
                    Console.WriteLine("The Codemeter.ini file could not be released in time.");
                    return;
                }
            } while (!success);
        }

        /// <summary>
        /// Starts the service only when it is neither Running nor StartPending, then waits up to 60
        /// seconds for Running. A service already running or starting returns true without waiting.
        /// A timeout or any controller exception returns false.
        /// </summary>
        private static bool StartCodemeter() {
            try {
                Console.Write("Starting the Codemeter Service, please wait.");
                var ctl = new ServiceController("CodeMeter Runtime Server");
                if (ctl.Status != ServiceControllerStatus.Running && ctl.Status != ServiceControllerStatus.StartPending) {
                    ctl.Start();
                    CancellationTokenSource cancel = new CancellationTokenSource();
                    Task.Run(() => {
                        AddPoints(cancel.Token);
                    });
                    ctl.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(60));
                    cancel.Cancel();
                }
                Console.WriteLine("Done.");
                return true;
            } catch (Exception e) {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine();
                Console.WriteLine("Error starting the Codemeter Service: " + e.Message);
                Console.ResetColor();
                return false;
            }
        }

        /// <summary>
        /// Prints a dot as a progress sign every 500 ms. The token is checked after each sleep, so
        /// at least one dot is printed, and printing stops within one sleep of cancellation.
        /// </summary>
        private static void AddPoints(CancellationToken token) {
            do {
                Console.Write(".");
                Thread.Sleep(500);
            } while (!token.IsCancellationRequested);
        }

        /// <summary>
        /// Adds the address as a new ServerN subkey under ServerSearchList with an Address value,
        /// numbered one past the highest existing N.
        /// </summary>
        private static bool AddServer_640a() {
            var codemeterView = GetCorrectRegView();
            if (codemeterView == RegistryView.Default) {
                Console.WriteLine("Codemeter not found!");
                return false;
            }

            try {
                using (RegistryKey regKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, codemeterView)) {
                    using (var key = regKey.OpenSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList")) {
                        if (key == null) {
                            regKey.CreateSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList");
                        }
                    }
                    // CreateSubKey opens the existing list key for writing, whereas OpenSubKey
                    // with one argument gives a read-only key.
                    using (var key = regKey.CreateSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList")) {
                        var names = key.GetSubKeyNames();
                        Regex rx = new Regex("Server([0-9]+)");
                        // Example: subkeys Server1 and Server3 give max 3 and a new key Server4;
                        // no subkeys give Server1. A subkey name with no digits after "Server"
                        // leaves the group empty, so int.Parse throws and the catch returns false.
                        var maxnum = names.Length > 0 ? names.Select(k => int.Parse(rx.Match(k).Groups[1].Value)).Max() : 0;
                        using (var newkey = key.CreateSubKey("Server" + (maxnum + 1).ToString())) {
                            newkey.SetValue("Address", "dongle.trialserver.example");
                        }
                        return true;
                    }
                }
            } catch (Exception e) {
                Console.WriteLine("Error writing the registry entry for the server search list: " + e.Message);
                return false;
            }
        }

        /// <summary>
        /// Ini-file counterpart of AddServer_640a. It loads the file from cmPath and looks for a
        /// ServerSearchList\ServerN section whose lowercased Address equals the trial address. If
        /// none is found, it appends a section numbered one past the highest N and rewrites the
        /// whole file.
        /// </summary>
        private static bool AddServer_INI() {
            Console.WriteLine("Adding the server entry...");

            try {
                var inifile = Path.Combine(cmPath, "Codemeter.ini");
                var file = Inifile_v2.FromFile(inifile);

                // The pattern is not anchored, so any section title containing
                // ServerSearchList\Server followed by digits matches, and those digits feed the
                // numbering.
                Regex rx = new Regex(@"ServerSearchList\\Server(\d+)");
                List<int> ints = new List<int>();

                bool hasentry = false;
                foreach (var section in file.GetSectionTitles()) {
                    if (rx.IsMatch(section)) {
                        //Check for existing entry
                        if (file.Section(section).Entries.GetValue("Address").ToLower() == "dongle.trialserver.example") {
                            hasentry = true;
                            break;
                        }
                        //Find largest number
                        Match m = rx.Match(section);
                        // The number list is only complete when no match broke the loop, and that
                        // is the only case in which it is used below.
                        ints.Add(int.Parse(m.Groups[1].Value));
                    }
                }

                if (!hasentry) {
                    // Example: sections Server1 and Server2 give Server3; no matching sections
                    // give Server1.
                    string newsection = @"ServerSearchList\Server" + (ints?.Count > 0 ? (ints.Max() + 1) : 1).ToString();
                    file.Sections.Add(newsection).Entries.AddValue("Address", "dongle.trialserver.example");
                    // The file is rewritten from the parsed model, so blank lines and any lines
                    // Load discards do not survive.
                    File.WriteAllText(inifile, file.ToString());
                    Console.WriteLine("Server address added.");
                } else {
                    Console.WriteLine("Server address already present.");
                }

                return true;
            } catch (Exception e) {
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("Error adding the server address: " + e.ToString());
                Console.ResetColor();
                return false;
            }
        }

        /// <summary>
        /// Registry check used by Main. It returns true when any ServerSearchList subkey has an
        /// Address whose lowercased value equals the trial address. A missing list key is created
        /// empty first, so the OpenSubKey call below finds it.
        /// </summary>
        private static bool HasDongleEntry_640a() {
            var codemeterView = GetCorrectRegView();
            if (codemeterView == RegistryView.Default) {
                Console.WriteLine("Codemeter not found!");
                return false;
            }

            using (RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, codemeterView)) {
                using (var subkey = key.OpenSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList")) {
                    if (subkey == null) {
                        key.CreateSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList");
                    }
                }

                using (var subkey = key.OpenSubKey("SOFTWARE\\\\WIBU-SYSTEMS\\\\CodeMeter\\\\Server\\\\CurrentVersion\\\\ServerSearchList")) {
                    foreach (var addressname in subkey.GetSubKeyNames()) {
                        if (subkey.OpenSubKey(addressname).GetValue("Address").ToString().ToLower() == "dongle.trialserver.example") {
                            return true;
                        }
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Runs the same section scan as AddServer_INI without writing. Any exception gives false
        /// after printing, including a missing file or a matching section without an Address entry,
        /// whose null value makes ToLower throw.
        /// </summary>
        private static bool HasDongleEntry_INI() {
            try {
                var inifile = Path.Combine(cmPath, "Codemeter.ini");
                var file = Inifile_v2.FromFile(inifile);

                Regex rx = new Regex(@"ServerSearchList\\Server(\d+)");
                List<int> ints = new List<int>();

                bool hasentry = false;
                foreach (var section in file.GetSectionTitles()) {
                    if (rx.IsMatch(section)) {
                        //Check for existing entry
                        if (file.Section(section).Entries.GetValue("Address").ToLower() == "dongle.trialserver.example") {
                            hasentry = true;
                            break;
                        }
                        //Find largest number
                        Match m = rx.Match(section);
                        ints.Add(int.Parse(m.Groups[1].Value));
                    }
                }

                Console.WriteLine("Successfully checked for dongle entry.");
                return hasentry;
            } catch (Exception e) {
                Console.WriteLine("Error checking dongle entry: " + e.ToString());
                return false;
            }
        }
    }
}
