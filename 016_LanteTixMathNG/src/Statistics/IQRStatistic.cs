/*
 * Sorts items by a selected number and computes the median, first and third quartiles, the
 * interquartile range and the fences q1 − d·IQR and q3 + d·IQR. All results are stored in
 * read-only properties. It requires at least five items and a fence distance of at least 1.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanteTix.MathNG.Statistics
{
    public class IQRStatistic<T>
    {
        public IQRStatistic(IEnumerable<T> values, Func<T, double> selectValue, double fenceDistance)
        {
            // The selector runs during sorting and again for each quartile lookup, so it should
            // return the same number for an item every time.
            var ordered = values.OrderBy(d => selectValue(d)).ToList();

            if (ordered.Count < 5)
            {
                throw new ArgumentException("Not enough data supplied (less than 5 points)");
            }

            if (fenceDistance < 1.0)
            {
                throw new ArgumentException("fenceDistance must be larger than 1");
            }

            var count = ordered.Count;

            double median;

            // An even count averages the two middle items, e.g. count 8 uses ordered[3] and
            // ordered[4].
            if (count % 2 == 0)
            {
                var upperIndex2 = count / 2;
                var lowerIndex2 = upperIndex2 - 1;
                median = (selectValue(ordered[upperIndex2]) + selectValue(ordered[lowerIndex2])) / 2.0;
            }
            else
            {
                median = selectValue(ordered[count / 2]);
            }

            double q1;
            double q3;

            // When the count divides by 4, each quartile averages two neighbours. Example: count 8
            // gives Q1 from ordered[1] and ordered[2], and Q3 from ordered[5] and ordered[6].
            if (count % 4 == 0)
            {
                q1 = (selectValue(ordered[count / 4]) + selectValue(ordered[(count / 4) - 1])) / 2.0;
                q3 = (selectValue(ordered[(count / 4) * 3]) + selectValue(ordered[((count / 4) * 3) - 1])) / 2.0;
            }
            else
            {
                // Otherwise a single item is taken by flooring. Example: count 10 gives indexes 2
                // and 7, and count 5 gives indexes 1 and 3.
                var q1Index = (int)Math.Floor(count * 0.25);
                var q3Index = (int)Math.Floor(count * 0.75);

                q1 = selectValue(ordered[q1Index]);
                q3 = selectValue(ordered[q3Index]);
            }

            var iqr = q3 - q1;
            // Example: q1 2, q3 6 and distance 1.5 give IQR 4, F1 −4 and F2 12.
            var f1 = q1 - (fenceDistance * iqr);
            var f2 = q3 + (fenceDistance * iqr);

            IQR = iqr;
            F1 = f1;
            Q1 = q1;
            Median = median;
            Q3 = q3;
            F2 = f2;
        }

        public double IQR { get; private set; }

        public double F1 { get; private set; }

        public double Q1 { get; private set; }

        public double Median { get; private set; }

        public double Q3 { get; private set; }

        public double F2 { get; private set; }
    }
}
