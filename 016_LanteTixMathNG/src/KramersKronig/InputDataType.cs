/*
 * Selects whether the input data are impedance or admittance values.
 */
namespace LanteTix.MathNG.KramersKronig
{
    public enum InputDataType
    {
        Impedance,
        Admittance
    }
}
