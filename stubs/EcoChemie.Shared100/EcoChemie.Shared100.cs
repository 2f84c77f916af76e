// Stand-in for the device vendor's SDK (EcoChemie.Shared100 / EcoChemie100), which is not to be had:
// only the types and members that 011 NoxLoader calls, serialisable so that a procedure can be written
// with BinaryFormatter and read back. It does not read the vendor's own procedure files.
using System;
using System.Collections.Generic;

namespace EcoChemie.Utils.Sequencer
{
    /// <summary>A command of a procedure; commands form a tree.</summary>
    public interface ICommand
    {
        string Name { get; }
        IEnumerable<ICommand> Commands { get; }
    }
}

namespace EcoChemie.Shared
{
    using EcoChemie.Utils.Sequencer;

    /// <summary>A procedure as stored in a procedure file.</summary>
    [Serializable]
    public class ProcedureDescription
    {
        public ICommand ExecCommand { get; set; }
    }
}

namespace EcoChemie.Autolab
{
    using EcoChemie.Utils.Sequencer;

    /// <summary>A frequency response measurement: one point per frequency.</summary>
    [Serializable]
    public class FIAMeasurement : ICommand
    {
        public string Name { get; set; }
        public IEnumerable<ICommand> Commands { get; set; }
        public List<double> Frequency { get; set; } = new List<double>();
        public List<double> H_Real { get; set; } = new List<double>();
        public List<double> H_Imaginary { get; set; } = new List<double>();
    }
}
