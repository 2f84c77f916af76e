/*
 * Estimates the derivative of a complex fit's residual at row r with respect to parameter c by
 * Ridder's method. Central differences at steps that shrink by 1.4 are combined by Richardson
 * extrapolation.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System;

namespace LanteTix.MathNG
{
    internal static class Derivatives
    {
        public static Complex Ridder<TX>(FitFunction<TX> fit, TX[] xValues, Complex[] yValues, double[] thisp, int r, int c)
        {
            // The first step is 1% of the parameter's size, or 1e-6 when the parameter is zero, so
            // the step is never zero.
            double orgh = thisp[c] == 0.0 ? 0.000001 : 0.01 * Math.Abs(thisp[c]);
            const int n = 5;
            Complex[,] a = new Complex[n, n];
            double h = orgh;

            a[0, 0] = FinDef2Ridder(fit, xValues, yValues, thisp, r, c, h);
            const double s = 1.4;  // Step size reduction factor
            for (int i = 1; i < n; i++)
            {
                h /= s;
                a[0, i] = FinDef2Ridder(fit, xValues, yValues, thisp, r, c, h);

                // Compute extrapolations of various orders, requiring no new function evaluations.
                double fac = s * s;
                for (int j = 1; j <= i; j++)
                {
                    // Central differences have an error in h squared, so each extrapolation order
                    // removes a further factor of s*s.
                    a[j, i] = (a[j - 1, i] * fac - a[j - 1, i - 1]) / (fac - 1.0);
                    fac *= s * s;
                }
            }
            return a[n - 1, n - 1];
        }

        private static Complex FinDef2Ridder<TX>(FitFunction<TX> fit, TX[] xValues, Complex[] yValues, double[] thisp, int r, int c, double h)
        {
            TX x = xValues[r];
            Complex y = yValues[r];
            double p = thisp[c];
            double jn = p + h;
            // Recomputing h as (p + h) - p makes the step exactly representable, so jp - jm is the
            // true spacing.
            h = jn - p;
            double jp = p + h;
            double jm = p - h;
            double idiv2h = 1.0 / (jp - jm);

            // The caller's array is changed in place and restored to p afterwards. The y term
            // cancels in a1 - a2.
            thisp[c] = jp;
            Complex a1 = fit(x, thisp) - y;
            thisp[c] = jm;
            Complex a2 = fit(x, thisp) - y;

            thisp[c] = p;

            double FDR = (a1.Real - a2.Real) * idiv2h;
            double FDI = (a1.Imaginary - a2.Imaginary) * idiv2h;

            return new Complex(FDR, FDI);
        }

    }
}
