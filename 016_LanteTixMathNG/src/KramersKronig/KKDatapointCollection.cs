/*
 * Mutable ordered list that the solvers fill with one datapoint per input frequency.
 */
using System.Collections.ObjectModel;

namespace LanteTix.MathNG.KramersKronig {
    public class KKDatapointCollection : Collection<KKDatapoint> {

    }
}
