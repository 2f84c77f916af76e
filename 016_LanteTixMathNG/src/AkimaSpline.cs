/*
 * Builds a one-dimensional Akima spline from (x, y) points and evaluates it. The constructor first
 * averages y over equal x values and sorts the points. It then gives each node a slope in t:
 * interior nodes use the Akima weighting of neighbouring secants, and the two nodes at each end
 * use a parabola through three points. Interpolate finds the interval holding x and evaluates the
 * cubic Hermite segment built from that interval's end values and slopes.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanteTix.MathNG
{
    /// <summary>
    /// Defines an akima spline, inspired by http://www.alglib.net/interpolation/1dspline.php
    /// </summary>
    public class AkimaSpline
    {

        private readonly int dataCount;
        private readonly double xmin;
        private readonly double xmax;
        private readonly double[] x;
        private readonly double[] y;
        private readonly double[] t;

        public AkimaSpline(IList<(double x, double y)> points)
        {
            List<(double x, double y)> lst = new List<(double x, double y)>();
            // Points with equal x merge into one point at their mean y, so (1, 2) and (1, 4)
            // become (1, 3), and no interval has zero width.
            IEnumerable<IGrouping<double, (double x, double y)>> uniquess = points.GroupBy(p => p.x);
            foreach(IGrouping<double, (double x, double y)> p in uniquess)
            {
                double y = 0.0;
                foreach(var w in p)
                {
                    y += w.y;
                }

                y /= p.Count();
                lst.Add((p.Key, y));
            }

            // Sort second time just in case something changed...
            lst = lst.OrderBy(p => p.x).ToList();

            // Interior slopes need two secants on each side and the end rules need three points,
            // hence five. An empty list also throws here.
            if (lst.Count < 5)
            {
                throw new ArgumentException("Too few unique points");
            }

            // Create the data.

            this.x = lst.Select(p => p.x).ToArray();
            this.y = lst.Select(p => p.y).ToArray();
            this.dataCount = lst.Count;
            this.xmin = lst.Min(p => p.x);
            this.xmax = lst.Max(p => p.x);

            // Find The Spline Coefficients
            double[] mVals = new double[dataCount];
            double[] tVals = new double[dataCount];

            // mVals[i] is the secant slope from node i to i+1; the last slot repeats the one
            // before it.
            for (int i = 0; i < dataCount; i++)
            {
                if (i < dataCount - 1)
                {
                    // Use i + 1 - i
                    mVals[i] = (lst[i + 1].y - lst[i].y) / (lst[i + 1].x - lst[i].x);
                }
                else
                {
                    mVals[i] = mVals[i - 1];
                }
            }

            for ( int i = 0; i < dataCount; i++ )
            {
                if ( i == 0 )
                {
                    tVals[i] = FindCornerSlope(x[0], x[0], y[0], x[1], y[1], x[2], y[2]);
                }
                else if ( i == 1 )
                {
                    tVals[i] = FindCornerSlope(x[1], x[0], y[0], x[1], y[1], x[2], y[2]);
                }
                else if ( i == dataCount - 2 )
                {
                    tVals[i] = FindCornerSlope(x[dataCount - 2], x[dataCount - 3], y[dataCount - 3], x[dataCount - 2], y[dataCount - 2], x[dataCount - 1], y[dataCount - 1]);
                }
                else if (i == dataCount - 1)
                {
                    tVals[i] = FindCornerSlope(x[dataCount - 1], x[dataCount - 3], y[dataCount - 3], x[dataCount - 2], y[dataCount - 2], x[dataCount - 1], y[dataCount - 1]);
                }
                else
                {
                    // Each adjacent secant is weighted by the slope change on its far side. For
                    // example, secants 0, 1, 1, 3 around node i give t = (|3-1|*1 + |1-0|*1) / 3 =
                    // 1.
                    double deltat = Math.Abs(mVals[i + 1] - mVals[i]) + Math.Abs(mVals[i - 1] - mVals[i - 2]);
                    // If both weights are zero, as for secants 0, 0, 1, 1, the formula would be
                    // 0/0, so the two adjacent secants are averaged instead, here to 0.5.
                    if ( deltat == 0.0 )
                    {
                        tVals[i] = (mVals[i - 1] + mVals[i]) / 2.0;
                    }
                    else
                    {
                        double term1 = Math.Abs(mVals[i + 1] - mVals[i]) * mVals[i - 1] + Math.Abs(mVals[i - 1] - mVals[i - 2]) * mVals[i];
                        tVals[i] = term1 / deltat;
                    }
                }

            }
            t = tVals;
        }

        /// <summary>
        /// Interpolates the Y value at x.
        /// </summary>
        /// <param name="x">The x value.</param>
        /// <returns></returns>
        public double Interpolate(double x)
        {

            if (x < xmin || x > xmax)
            {
                return double.NaN;
            }

            // A miss returns the complement of the index of the first larger element. Because x
            // lies inside the range, that index is between 1 and dataCount - 1, so both
            // neighbouring nodes exist.
            int index = Array.BinarySearch(this.x, x);
            int xi0;
            int xi1;
            if (index < 0)
            {
                index = ~index;
                xi0 = index - 1;
                xi1 = index;
            }
            else
            {
                // An exact hit on the last node has no next node, so the final interval is used.
                if (index == dataCount - 1)
                {
                    xi0 = dataCount - 2;
                    xi1 = dataCount - 1;
                }
                else
                {
                    xi0 = index;
                    xi1 = index + 1;
                }
            }
            
            
            double x0 = this.x[xi0];
            double x1 = this.x[xi1];
            double y0 = this.y[xi0];
            double y1 = this.y[xi1];
            double t0 = t[xi0];
            double t1 = t[xi1];
            double a = y0;
            double b = t0;
            // Let h = x1 - x0 and s = (y1 - y0)/h. Then c*h*h + d*h*h*h = (s - t0)*h, so at minx =
            // h the cubic returns y0 + s*h = y1.
            double c = ( 3.0 * ( y1 - y0 ) / ( x1 - x0 ) - 2.0 * t0 - t1 ) / (x1 - x0);
            double d = ( t0 + t1 - 2.0 * ( y1 - y0 ) / ( x1 - x0 ) ) / ( ( x1 - x0 ) * ( x1 - x0 ) );
            double minx = x - x0;
            return a + ( b ) * minx + ( c ) * minx * minx + ( d ) * minx * minx * minx;
        }

        /// <summary>
        /// Shifts the points so the first one is the origin, then returns 2*A*t + B, the slope at t
        /// of the parabola y = A*u*u + B*u through the other two points. All three x values must
        /// differ, or the divisor is zero.
        /// </summary>
        private static double FindCornerSlope(double t, double x0, double y0, double x1, double y1, double x2, double y2)
        {
            // Normalize the Us
            t -= x0;
            x1 -= x0;
            x2 -= x0;

            // Normalize the ys
            y1 -= y0;
            y2 -= y0;
            double first = -( ( 2.0 * t * ( x1 * y2 - x2 * y1 ) ) / ( x1 * ( x1 - x2 ) * x2 ) );
            double second = -( ( x2 * x2 * y1 - x1 * x1 * y2 ) / ( x1 * ( x1 - x2 ) * x2 ) );
            return first + second;
        }
    }
}
