using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG
{
    /// <summary>
    /// Function that calculates impedance at specified point and set of fit parameters
    /// </summary>
    /// <typeparam name="TX">type of the independent variable</typeparam>
    /// <param name="x">independent variable</param>
    /// <param name="p">effective (fitted) parameters</param>
    /// <returns>complex impedance</returns>
    public delegate Complex FitFunction<TX>(TX x, double[] p);
}
