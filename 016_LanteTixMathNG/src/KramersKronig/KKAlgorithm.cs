/*
 * Selects the Kramers-Kronig variant: complex, or one impedance part computed from the other.
 */
namespace LanteTix.MathNG.KramersKronig
{
    public enum KKAlgorithm
    {
        Complex,
        ZRealFromZImag,
        ZImagFromZReal
    }
}
