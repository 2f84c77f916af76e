/*
 * Runs the generic quartile and fence calculation on plain doubles by passing an identity
 * selector.
 */
using System.Collections.Generic;

namespace LanteTix.MathNG.Statistics
{
    public class DoubleIQRStatistic : IQRStatistic<double>
    {
        public DoubleIQRStatistic(IEnumerable<double> values, double fenceDistance)
            : base(values, SelectValue, fenceDistance)
        {
        }

        private static double SelectValue(double input) => input;
    }
}
