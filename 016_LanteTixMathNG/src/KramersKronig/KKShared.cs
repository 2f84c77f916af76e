using System;
using System.Numerics;

namespace LanteTix.MathNG.KramersKronig {
    static class KKShared {
        /// <summary>
        /// Mu = 1 - (sum of absolute negative weights) / (sum of positive weights) over
        /// x[index..index+length). Weights 3, -1 give 1 - 1/3 ≈ 0.67. It is NaN unless the data
        /// type is Impedance, and infinite or NaN when there are no positive weights.
        /// </summary>
        public static double CalculateMu(double[] x, int index, int length, InputDataType dataType) {

            if (dataType != InputDataType.Impedance) return double.NaN;

            double sumNeg = 0;
            double sumPos = 0;
            for (int i = index; i < index + length; i++) {
                if (x[i] < 0) {
                    sumNeg += Math.Abs(x[i]);
                } else {
                    sumPos += Math.Abs(x[i]);
                }
            }
            return 1 - sumNeg / sumPos;
        }
    }
}
