/*
 * Mutable, index-ordered list of impedance datapoints with no behaviour beyond the base
 * Collection.
 */
namespace LanteTix.MathNG.EISModels.TightLimits
{
    public class ImpedanceDatapointCollection : System.Collections.ObjectModel.Collection<ImpedanceDatapoint>
    {
        public ImpedanceDatapointCollection()
        {
        }
    }
}
