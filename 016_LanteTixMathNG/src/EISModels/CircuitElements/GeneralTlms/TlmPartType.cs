/*
 * Internal enum that tags a TLM part as Normal, Infinite or Zero.
 */
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels.CircuitElements.GeneralTlms
{
    internal enum TlmPartType
    {
        Normal, Infinite, Zero
    }
}
