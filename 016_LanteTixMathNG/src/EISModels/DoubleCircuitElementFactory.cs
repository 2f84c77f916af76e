/*
 * Registers the double-valued element types under their abbreviations when constructed. Each
 * AddElement call checks that the type derives from CircuitElement<double> and that the key is
 * unused, so a repeated key here would make the constructor throw.
 */
using LanteTix.MathNG.EISModels.CircuitElements.Double;

namespace LanteTix.MathNG.EISModels
{
    public class DoubleCircuitElementFactory : DefaultCircuitElementFactory<double>
    {
        public DoubleCircuitElementFactory()
        {
            AddElement("R", typeof(Resistor));
            AddElement("C", typeof(Capacitor));
            AddElement("P", typeof(ConstantPhaseElement));
            AddElement("I", typeof(Inductor));
            AddElement("G", typeof(GerischerElement));
            AddElement("Zarc", typeof(Zarc));
            AddElement("Tlmx", typeof(TlmxZtype));
            // Keys are matched whole and case-sensitively, so "W", "Wo" and "Ws" are three
            // distinct entries.
            AddElement("W", typeof(WarburgInfinite));
            AddElement("Wo", typeof(WarburgOpen));
            AddElement("Ws", typeof(WarburgShort));
            AddElement("Co", typeof(ColeColeElement));
            AddElement("Cd", typeof(ColeDavidsonElement));
            AddElement("Hv", typeof(HavriliakNegami));
            AddElement("Sig", typeof(Sigma));
            AddElement("Bo", typeof(BisquertOpen));
            AddElement("Bs", typeof(BisquertShort));
            AddElement("Tlmqs", typeof(Tlmqs));
            AddElement("Tlmqo", typeof(Tlmqo));
        }
    }
}
