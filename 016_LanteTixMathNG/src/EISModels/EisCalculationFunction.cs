using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG.EISModels
{
    /// <summary>
    /// Represents EIS simulation function for specific circuit element
    /// </summary>
    /// <typeparam name="T">Parameters value type</typeparam>
    /// <param name="frequency">frequency at which impedance is calculated, Hz</param>
    /// <param name="parameters">complete array of parameters</param>
    /// <param name="pIndex">index at which to start parameters from array</param>
    /// <returns>calculated impedance</returns>
    public delegate Complex EISCalculationFunction<T>(double frequency, T[] parameters, ref int pIndex);
}
