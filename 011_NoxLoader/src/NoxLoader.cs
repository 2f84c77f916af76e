using System;
using System.IO;
using System.Collections.Generic;
using System.Runtime.Serialization.Formatters.Binary;
using System.Reflection;
using System.Linq;

using EcoChemie.Autolab;
using EcoChemie.Shared;
using EcoChemie.Utils.Sequencer;

using Microsoft.Win32;
using System.Runtime.Serialization.Formatters;


namespace NoxLoader
{
    class NoxLoader
    {
        public bool WasMissingAssemblies;

        public NoxLoader()
        {
            WasMissingAssemblies = false;
            AppDomain.CurrentDomain.AssemblyResolve += CurrentDomain_AssemblyResolve;

        }

        public void UnBind()
        {
            AppDomain.CurrentDomain.AssemblyResolve -= CurrentDomain_AssemblyResolve;
        }

        private List<string> FindNovaPath()
        {
            List<string> files = new List<string>();
            // By file
            try
            {
                var filePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "LanteTix", "3.0", "NovaNoxSettings.txt");

                if (File.Exists(filePath))
                {
                    var content = File.ReadAllText(filePath);
                    files.Add(content);
                    Console.WriteLine("Found file path: " + content);
                }
            }
            catch (Exception)
            {
            }

            // By registry
            try
            {
                using (var localKey32 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32))
                {
                    AddPaths(localKey32, files);
                }

                using (var localKey64 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                {
                    AddPaths(localKey64, files);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error searching registry: " + ex.Message);
            }

            // Common paths
            files.Add(@"C:\Program Files\Metrohm Autolab\Nova 2.1");

            return files;
        }

        private void AddPaths(RegistryKey hive, List<string> files)
        {
            using (var softwareKey = hive.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Uninstall"))
            {
                foreach (var name in softwareKey.GetSubKeyNames())
                {
                    using (var subkey = softwareKey.OpenSubKey(name))
                    {
                        var publisher = subkey.GetValue("Publisher", "").ToString();
                        var displayName = subkey.GetValue("DisplayName", "").ToString();

                        if (publisher == "Metrohm Autolab" && displayName == "Nova 2.1")
                        {
                            var path = subkey.GetValue("InstallLocation", "").ToString();
                            files.Add(path);
                            Console.WriteLine("Found registry path: " + path);
                            subkey.Close();
                            break;
                        }

                        subkey.Close();
                    }
                }

                softwareKey.Close();
            }
        }

        private Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            string assemblyName = new AssemblyName(args.Name).Name;

            if (assemblyName.EndsWith(".resources")) return null;

            foreach (var path in FindNovaPath())
            {
                string sourcePath = "";

                if (assemblyName == "EcoChemie.Shared100")
                {
                    sourcePath = Path.Combine(path, "EcoChemie.Shared100.dll");
                }
                else if (assemblyName == "EcoChemie100")
                {
                    sourcePath = Path.Combine(path, "EcoChemie100.dll");
                }
                else
                {
                    sourcePath = Path.Combine(path, assemblyName + ".dll");
                }

                Console.WriteLine("Load requested: " + args.Name + " ::: " + assemblyName + " ::: " + sourcePath);

                try
                {
                    if (File.Exists(sourcePath))
                    {
                        return Assembly.LoadFrom(sourcePath);
                    }
                }
                catch (Exception ex)
                {
                    Console.WriteLine("Error loading assembly: " + ex.Message);
                }
            }


            WasMissingAssemblies = true;
            return null;
        }

        public List<Spectrum> GetSpectra(Stream input)
        {
            BinaryFormatter formatter = new BinaryFormatter() { AssemblyFormat = FormatterAssemblyStyle.Simple, Binder = new Binder() };
            List<object> root = new List<object>();

            input.Seek(0, SeekOrigin.Begin);
            while (input.Position < input.Length)
            {
                root.Add(formatter.Deserialize(input));
            }

            List<Spectrum> returnValue = new List<Spectrum>();

            foreach (var c in root)
            {
                var spectra = ReadSpectra((ProcedureDescription)c);
                returnValue.AddRange(spectra);
                var i = 1;
                foreach (var spectrum in spectra)
                {
                    Console.WriteLine($"Spectrum #{i}");
                    i++;
                    foreach (var point in spectrum.Data)
                    {
                        Console.WriteLine(point.ToString());
                    }
                    Console.WriteLine();
                }
            }

            return returnValue;
        }

        static List<Spectrum> ReadSpectra(ProcedureDescription root)
        {
            List<Spectrum> Spectra = new List<Spectrum>();


            HashSet<ICommand> visited = new HashSet<ICommand>();
            if (root.ExecCommand != null && root.ExecCommand.Commands != null)
            {
                foreach (var command in root.ExecCommand.Commands)
                {
                    IterateCommand(command, visited, Spectra, null);
                }
            }
            return Spectra;
        }

        static void IterateCommand(ICommand cmd, HashSet<ICommand> visited, List<Spectrum> Spectra, Spectrum currentSpectrum)
        {
            if (visited.Contains(cmd)) return;
            visited.Add(cmd);

            if (cmd.Name == "FIAMeasPotentiostatic")
            {
                currentSpectrum = new Spectrum();
                Spectra.Add(currentSpectrum);
            }

            else if (cmd.GetType() == typeof(FIAMeasurement) && currentSpectrum != null)
            {
                var m = (FIAMeasurement)cmd;
                var count = Math.Min(Math.Min(m.Frequency.Count, m.H_Real.Count), m.H_Imaginary.Count);
                for (int i = 0; i < count; i++)
                {
                    double f = m.Frequency[i];
                    double re = m.H_Real[i];
                    double im = -m.H_Imaginary[i];

                    var point = new EISPoint() { Freq = f, Real = re, Imag = im };
                    currentSpectrum.Data.Add(point);
                }
            }

            if (cmd.Commands != null)
            {
                foreach (var command in cmd.Commands)
                {
                    IterateCommand(command, visited, Spectra, currentSpectrum);
                }
            }
        }
    }
}
