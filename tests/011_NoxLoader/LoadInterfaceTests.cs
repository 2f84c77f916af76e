using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using EcoChemie.Autolab;
using EcoChemie.Shared;
using EcoChemie.Utils.Sequencer;
using Xunit;

namespace NoxLoader.Tests
{
    [Serializable]
    public class Cmd : ICommand
    {
        public Cmd(string name, params ICommand[] commands) { Name = name; Commands = commands; }
        public string Name { get; }
        public IEnumerable<ICommand> Commands { get; }
    }

    public class LoadInterfaceTests
    {
        static FIAMeasurement Meas(double[] f, double[] re, double[] im) => new FIAMeasurement
        {
            Name = "FIA",
            Frequency = new List<double>(f),
            H_Real = new List<double>(re),
            H_Imaginary = new List<double>(im)
        };

        [Fact]
        public void ReadSpectra_WalksTheProcedureTreeOfEveryObjectInTheStream()
        {
            var shared = Meas(new[] { 100.0 }, new[] { 7.0 }, new[] { 0.5 });
            var first = new ProcedureDescription
            {
                ExecCommand = new Cmd("Main",
                    Meas(new[] { 1.0 }, new[] { 1.0 }, new[] { 1.0 }),           // before any spectrum: ignored
                    new Cmd("FIAMeasPotentiostatic",
                        new Cmd("Loop", Meas(new[] { 1000.0, 10.0 }, new[] { 5.0, 6.0 }, new[] { -1.0, -2.0, -3.0 })),
                        shared, shared),                                          // one node counts once
                    new Cmd("FIAMeasPotentiostatic"))                             // a spectrum with no points
            };
            var second = new ProcedureDescription
            {
                ExecCommand = new Cmd("Main", new Cmd("FIAMeasPotentiostatic", Meas(new[] { 2.0 }, new[] { 3.0 }, new[] { 4.0 })))
            };
            var ms = new MemoryStream();
            var bf = new BinaryFormatter();
            bf.Serialize(ms, first);
            bf.Serialize(ms, second);

            var result = new LoadInterface().ReadSpectra(ms);

            Assert.IsType<List<double[][]>>(result);
            var spectra = (List<double[][]>)result;
            Assert.Equal(3, spectra.Count);
            Assert.Equal(new[] { 1000.0, 10.0, 100.0 }, spectra[0][0]);
            Assert.Equal(new[] { 5.0, 6.0, 7.0 }, spectra[0][1]);
            Assert.Equal(new[] { 1.0, 2.0, -0.5 }, spectra[0][2]);
            Assert.Empty(spectra[1][0]);
            Assert.Equal(new[] { 2.0 }, spectra[2][0]);
            Assert.Equal(new[] { -4.0 }, spectra[2][2]);
        }

        [Fact]
        public void ReadSpectra_GivesNullForAStreamThatIsNoProcedure()
        {
            Assert.Null(new LoadInterface().ReadSpectra(new MemoryStream(new byte[] { 0x50, 0x4B, 3, 4, 9, 9, 9 })));

            var ms = new MemoryStream();
            new BinaryFormatter().Serialize(ms, "not a procedure");
            Assert.Null(new LoadInterface().ReadSpectra(ms));
        }
    }
}
