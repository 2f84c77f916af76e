/*
 * Validates a spectrum and prepares it for the Kramers-Kronig solvers. Duplicate frequencies are
 * dropped and at least three must remain. The angular frequencies and their range are computed
 * once here, so every solver iteration can reuse them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanteTix.MathNG.KramersKronig {

    public class KKInputData {

        public KKInputData(IList<CPoint<double>> data, InputDataType inputDataType) {

            if (data == null) throw new ArgumentNullException(nameof(data));

            // Points are compared by X only. The first point at each frequency is kept, later
            // duplicates are dropped, and input order is preserved.
            var dataL = data.Distinct(new CpointCompare()).ToList();

            if (dataL.Count < 3) {
                throw new ArgumentException("The input data contains less than 3 distinct frequency datapoints.");
            }

            Data = new System.Collections.ObjectModel.ReadOnlyCollection<CPoint<double>>(dataL);
            DataType = inputDataType;
            // Angular frequency is w = 2πf, so 50 Hz gives about 314.16. Ws stays index-aligned
            // with Data, which the solvers rely on when pairing ws[i] with d[i].
            Ws = dataL.Select(d => d.X * 2 * Math.PI).ToList();
            Wmin = Ws.Min();
            Wmax = Ws.Max();
        }

        /// <summary>
        /// Gets the input spectrum data.
        /// </summary>
        public IReadOnlyList<CPoint<double>> Data { get; }

        /// <summary>
        /// Gets the data type of <see cref="Data"/>.
        /// </summary>
        public InputDataType DataType { get; }

        public IReadOnlyList<double> Ws { get; }

        public double Wmin { get; }

        public double Wmax { get; }

        private class CpointCompare : IEqualityComparer<CPoint<double>> {

            public bool Equals(CPoint<double> x, CPoint<double> y) {
                return x.X == y.X;
            }

            public int GetHashCode(CPoint<double> obj) {
                return obj.X.GetHashCode();
            }
        }
    }
}
