using quasaNia.telnoVan.ComplexNumbers;
using LanteTix.MathNG.EISModels.CircuitElements.Complex;

namespace LanteTix.MathNG.EISModels
{
    /// <summary>
    /// Factory for complex-valued parameters; registers only the four basic elements under
    /// one-letter abbreviations.
    /// </summary>
    public class ComplexCircuitElementFactory
            : DefaultCircuitElementFactory<Complex>
    {
        public ComplexCircuitElementFactory()
        {
            AddElement("R", typeof(Resistor));
            AddElement("C", typeof(Capacitor));
            AddElement("P", typeof(ConstantPhaseElement));
            AddElement("I", typeof(Inductor));
        }
    }
}
