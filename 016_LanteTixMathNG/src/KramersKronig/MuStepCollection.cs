/*
 * Ordered history of mu steps, kept in the order the fits were run.
 */
using System.Collections.ObjectModel;

namespace LanteTix.MathNG.KramersKronig {

    public class MuStepCollection : Collection<MuStep> {

    }
}
