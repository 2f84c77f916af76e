// Stand-in for the ALGLIB numerical library (outside code, not served as a package). It holds
// only the members that 014_quasaNia and 016_LanteTixMathNG call, with the shapes they call.
// Splines, Gauss-Kronrod quadrature, matrix products, solves, least squares, SVD, inverses,
// determinants, erf and the inverse normal distribution hand on to MathNet.Numerics; the
// box-constrained convex QP (minqp...) and the bounded minimiser (minbleic...) are written here.
using System;
using System.Collections.Generic;
using MathNet.Numerics;
using MathNet.Numerics.Distributions;
using MathNet.Numerics.Integration;
using MathNet.Numerics.Interpolation;
using MathNet.Numerics.LinearAlgebra;

public class alglib
{
    public class alglibexception : Exception
    {
        public alglibexception(string message) : base(message) { }
    }

    public class spline1dinterpolant
    {
        internal IInterpolation f;
        internal double xmin;
    }

    public class autogkstate
    {
        internal double a, b, v;
    }

    public class autogkreport
    {
        public int terminationtype;
        public double error;
    }

    public class matinvreport { }
    public class densesolverreport { }
    public class densesolverlsreport { }

    public class minqpstate
    {
        internal int n;
        internal double[,] h;
        internal double[] c, x0, bndl, bndu, s, x;
        internal int terminationtype;
        internal int iterations;
    }

    public class minqpreport
    {
        public int terminationtype;
        public int outeriterationscount;
    }

    public class minbleicstate
    {
        internal int n;
        internal double[] x0, bndl, bndu, s, x;
        internal double epsg, epsf, epsx;
        internal int maxits;
        internal int terminationtype;
        internal int iterations;
    }

    public class minbleicreport
    {
        public int terminationtype;
        public int iterationscount;
    }

    public delegate void integrator1_func(double x, double xminusa, double bminusx, ref double y, object obj);
    public delegate void ndimensional_grad(double[] arg, ref double func, double[] grad, object obj);
    public delegate void ndimensional_rep(double[] arg, double func, object obj);

    // ---------------------------------------------------------------- splines

    private static void SortedCopy(double[] x, double[] y, out double[] xs, out double[] ys)
    {
        if (x == null || y == null || x.Length != y.Length || x.Length < 2)
            throw new alglibexception("spline1d: x and y must be of equal length, at least 2");
        xs = (double[])x.Clone();
        ys = (double[])y.Clone();
        Array.Sort(xs, ys);
    }

    private static spline1dinterpolant Make(IInterpolation f, double[] xs)
    {
        return new spline1dinterpolant { f = f, xmin = xs[0] };
    }

    public static void spline1dbuildlinear(double[] x, double[] y, out spline1dinterpolant c)
    {
        SortedCopy(x, y, out var xs, out var ys);
        c = Make(LinearSpline.InterpolateSorted(xs, ys), xs);
    }

    public static void spline1dbuildcubic(double[] x, double[] y, out spline1dinterpolant c)
    {
        SortedCopy(x, y, out var xs, out var ys);
        c = Make(xs.Length < 3 ? (IInterpolation)LinearSpline.InterpolateSorted(xs, ys) : CubicSpline.InterpolateNaturalSorted(xs, ys), xs);
    }

    public static void spline1dbuildakima(double[] x, double[] y, out spline1dinterpolant c)
    {
        // MathNet's Akima spline needs five nodes; fewer get the natural cubic spline.
        SortedCopy(x, y, out var xs, out var ys);
        if (xs.Length >= 5)
            c = Make(CubicSpline.InterpolateAkimaSorted(xs, ys), xs);
        else
            spline1dbuildcubic(xs, ys, out c);
    }

    public static void spline1dbuildcatmullrom(double[] x, double[] y, out spline1dinterpolant c)
    {
        SortedCopy(x, y, out var xs, out var ys);
        int n = xs.Length;
        var d = new double[n];
        for (int i = 0; i < n; i++)
        {
            int lo = Math.Max(0, i - 1), hi = Math.Min(n - 1, i + 1);
            d[i] = (ys[hi] - ys[lo]) / (xs[hi] - xs[lo]);
        }
        c = Make(CubicSpline.InterpolateHermiteSorted(xs, ys, d), xs);
    }

    public static double spline1dcalc(spline1dinterpolant c, double x)
    {
        return c.f.Interpolate(x);
    }

    public static void spline1ddiff(spline1dinterpolant c, double x, out double s, out double ds, out double d2s)
    {
        s = c.f.Interpolate(x);
        ds = c.f.Differentiate(x);
        d2s = c.f.Differentiate2(x);
    }

    /// <summary>Integral of the spline from its leftmost node to x.</summary>
    public static double spline1dintegrate(spline1dinterpolant c, double x)
    {
        return c.f.Integrate(c.xmin, x);
    }

    /// <summary>Trailing simple moving average over k points, in place; the first points average what is there.</summary>
    public static void filtersma(ref double[] x, int k)
    {
        if (k < 1) throw new alglibexception("filtersma: k < 1");
        var src = (double[])x.Clone();
        double sum = 0;
        for (int i = 0; i < src.Length; i++)
        {
            sum += src[i];
            if (i >= k) sum -= src[i - k];
            x[i] = sum / Math.Min(i + 1, k);
        }
    }

    // ---------------------------------------------------------------- quadrature

    public static void autogksmooth(double a, double b, out autogkstate state)
    {
        state = new autogkstate { a = a, b = b };
    }

    public static void autogkintegrate(autogkstate state, integrator1_func func, object obj)
    {
        double a = state.a, b = state.b;
        if (a == b) { state.v = 0; return; }
        // Gauss-Kronrod nodes are interior, so the integrand is never evaluated at a or b.
        Func<double, double> f = x =>
        {
            double y = 0;
            func(x, x - a, b - x, ref y, obj);
            return y;
        };
        state.v = GaussKronrodRule.Integrate(f, a, b, out _, out _, 1e-10, 15, 15);
    }

    public static void autogkresults(autogkstate state, out double v, out autogkreport rep)
    {
        v = state.v;
        rep = new autogkreport { terminationtype = double.IsNaN(v) ? -1 : 1 };
    }

    // ---------------------------------------------------------------- dense linear algebra

    private static Matrix<double> Block(double[,] a, int rows, int cols)
    {
        if (a == null || rows > a.GetLength(0) || cols > a.GetLength(1) || rows < 1 || cols < 1)
            throw new alglibexception("matrix is smaller than the sizes given");
        var m = Matrix<double>.Build.Dense(rows, cols);
        for (int i = 0; i < rows; i++)
            for (int j = 0; j < cols; j++)
                m[i, j] = a[i, j];
        return m;
    }

    private static bool AllFinite(Matrix<double> m)
    {
        foreach (var v in m.Enumerate()) if (double.IsNaN(v) || double.IsInfinity(v)) return false;
        return true;
    }

    /// <summary>C[ic.., jc..] = alpha * op(A) * op(B) + beta * C on the m x n block; op transposes when optype is 1.</summary>
    public static void rmatrixgemm(int m, int n, int k, double alpha, double[,] a, int ia, int ja, int optypea,
        double[,] b, int ib, int jb, int optypeb, double beta, ref double[,] c, int ic, int jc)
    {
        for (int i = 0; i < m; i++)
        {
            for (int j = 0; j < n; j++)
            {
                double sum = 0;
                for (int l = 0; l < k; l++)
                {
                    double av = optypea == 0 ? a[ia + i, ja + l] : a[ia + l, ja + i];
                    double bv = optypeb == 0 ? b[ib + l, jb + j] : b[ib + j, jb + l];
                    sum += av * bv;
                }
                c[ic + i, jc + j] = alpha * sum + (beta == 0 ? 0 : beta * c[ic + i, jc + j]);
            }
        }
    }

    public static void smp_rmatrixgemm(int m, int n, int k, double alpha, double[,] a, int ia, int ja, int optypea,
        double[,] b, int ib, int jb, int optypeb, double beta, ref double[,] c, int ic, int jc)
    {
        rmatrixgemm(m, n, k, alpha, a, ia, ja, optypea, b, ib, jb, optypeb, beta, ref c, ic, jc);
    }

    public static double rmatrixdet(double[,] a)
    {
        if (a == null || a.GetLength(0) != a.GetLength(1))
            throw new alglibexception("rmatrixdet: matrix is not square");
        return Block(a, a.GetLength(0), a.GetLength(1)).Determinant();
    }

    /// <summary>Inverse in place; info is 1 on success, -3 when the matrix is singular.</summary>
    public static void smp_rmatrixinverse(ref double[,] a, out int info, out matinvreport rep)
    {
        rep = new matinvreport();
        int n = a.GetLength(0);
        if (n != a.GetLength(1)) throw new alglibexception("rmatrixinverse: matrix is not square");
        var lu = Block(a, n, n).LU();
        var inv = lu.U.Diagonal().Exists(d => d == 0) ? null : lu.Inverse();
        if (inv == null || !AllFinite(inv))
        {
            info = -3;
            return;
        }
        Copy(inv, a);
        info = 1;
    }

    /// <summary>Inverse of a symmetric positive definite matrix in place, read from the lower (or upper) triangle; info -3 when it is not positive definite.</summary>
    public static void smp_spdmatrixinverse(ref double[,] a, int n, bool isupper, out int info, out matinvreport rep)
    {
        rep = new matinvreport();
        var m = Matrix<double>.Build.Dense(n, n);
        for (int i = 0; i < n; i++)
            for (int j = 0; j <= i; j++)
                m[i, j] = m[j, i] = isupper ? a[j, i] : a[i, j];
        Matrix<double> inv;
        try
        {
            inv = m.Cholesky().Solve(Matrix<double>.Build.DenseIdentity(n));
        }
        catch (ArgumentException)
        {
            info = -3;
            return;
        }
        if (!AllFinite(inv))
        {
            info = -3;
            return;
        }
        Copy(inv, a);
        info = 1;
    }

    private static void Copy(Matrix<double> m, double[,] a)
    {
        for (int i = 0; i < m.RowCount; i++)
            for (int j = 0; j < m.ColumnCount; j++)
                a[i, j] = m[i, j];
    }

    /// <summary>SVD of the leading m x n block: w descending, full U (m x m) and V^T (n x n).</summary>
    public static bool rmatrixsvd(double[,] a, int m, int n, int uneeded, int vtneeded, int additionalmemory,
        out double[] w, out double[,] u, out double[,] vt)
    {
        w = new double[0];
        u = new double[0, 0];
        vt = new double[0, 0];
        var blk = Block(a, m, n);
        if (!AllFinite(blk)) return false;
        try
        {
            var svd = blk.Svd(true);
            w = svd.S.ToArray();
            u = svd.U.ToArray();
            vt = svd.VT.ToArray();
            return true;
        }
        catch (Exception ex) when (!(ex is alglibexception))
        {
            return false;
        }
    }

    public static bool smp_rmatrixsvd(double[,] a, int m, int n, int uneeded, int vtneeded, int additionalmemory,
        out double[] w, out double[,] u, out double[,] vt)
    {
        return rmatrixsvd(a, m, n, uneeded, vtneeded, additionalmemory, out w, out u, out vt);
    }

    /// <summary>Solves the leading n x n block of a for b; info 1 on success, -3 (x all zero) when singular.</summary>
    public static void rmatrixsolve(double[,] a, int n, double[] b, out int info, out densesolverreport rep, out double[] x)
    {
        rep = new densesolverreport();
        var lu = Block(a, n, n).LU();
        x = new double[n];
        if (lu.U.Diagonal().Exists(d => d == 0))
        {
            info = -3;
            return;
        }
        var r = lu.Solve(Vector<double>.Build.Dense(Sub(b, n)));
        if (!AllFinite(r.ToColumnMatrix()))
        {
            info = -3;
            return;
        }
        x = r.ToArray();
        info = 1;
    }

    /// <summary>Least squares on the leading nrows x ncols block of a; singular values up to threshold (relative) are dropped.</summary>
    public static void rmatrixsolvels(double[,] a, int nrows, int ncols, double[] b, double threshold, out int info,
        out densesolverlsreport rep, out double[] x)
    {
        rep = new densesolverlsreport();
        x = new double[ncols];
        var blk = Block(a, nrows, ncols);
        if (!AllFinite(blk))
        {
            info = -1;
            return;
        }
        var svd = blk.Svd(true);
        var s = svd.S;
        double smax = s.Count > 0 ? s[0] : 0;
        double cut = Math.Max(threshold, Precision.DoublePrecision * Math.Max(nrows, ncols)) * smax;
        var utb = svd.U.TransposeThisAndMultiply(Vector<double>.Build.Dense(Sub(b, nrows)));
        var y = Vector<double>.Build.Dense(ncols);
        for (int i = 0; i < s.Count; i++)
            if (s[i] > cut) y[i] = utb[i] / s[i];
        x = svd.VT.TransposeThisAndMultiply(y).ToArray();
        info = 1;
    }

    private static double[] Sub(double[] b, int n)
    {
        if (b == null || b.Length < n) throw new alglibexception("right-hand side is shorter than the system");
        var r = new double[n];
        Array.Copy(b, r, n);
        return r;
    }

    // ---------------------------------------------------------------- special functions

    public static double errorfunction(double x)
    {
        return SpecialFunctions.Erf(x);
    }

    public static double invnormaldistribution(double y)
    {
        return Normal.InvCDF(0, 1, y);
    }

    // ---------------------------------------------------------------- box-constrained convex QP

    public static void minqpcreate(int n, out minqpstate state)
    {
        if (n < 1) throw new alglibexception("minqpcreate: n < 1");
        state = new minqpstate { n = n, h = new double[n, n], c = new double[n], s = new double[n] };
        state.bndl = new double[n];
        state.bndu = new double[n];
        for (int i = 0; i < n; i++)
        {
            state.s[i] = 1;
            state.bndl[i] = double.NegativeInfinity;
            state.bndu[i] = double.PositiveInfinity;
        }
    }

    public static void minqpsetquadraticterm(minqpstate state, double[,] a)
    {
        int n = state.n;
        if (a.GetLength(0) < n || a.GetLength(1) < n) throw new alglibexception("minqpsetquadraticterm: matrix too small");
        for (int i = 0; i < n; i++)
            for (int j = 0; j < n; j++)
                state.h[i, j] = 0.5 * (a[i, j] + a[j, i]);
    }

    public static void minqpsetlinearterm(minqpstate state, double[] b)
    {
        state.c = Sub(b, state.n);
    }

    public static void minqpsetstartingpoint(minqpstate state, double[] x)
    {
        state.x0 = Sub(x, state.n);
    }

    public static void minqpsetbc(minqpstate state, double[] bndl, double[] bndu)
    {
        state.bndl = Sub(bndl, state.n);
        state.bndu = Sub(bndu, state.n);
    }

    public static void minqpsetscale(minqpstate state, double[] s)
    {
        var sc = Sub(s, state.n);
        foreach (var v in sc)
            if (!(Math.Abs(v) > 0) || double.IsInfinity(v)) throw new alglibexception("minqpsetscale: scale must be finite and non-zero");
        for (int i = 0; i < sc.Length; i++) sc[i] = Math.Abs(sc[i]);
        state.s = sc;
    }

    // The three algorithm choices share the one solver below; zero tolerances mean "automatic".
    public static void minqpsetalgobleic(minqpstate state, double epsg, double epsf, double epsx, int maxits) { }
    public static void minqpsetalgoquickqp(minqpstate state, double epsg, double epsf, double epsx, int maxouterits, bool usenewton) { }
    public static void minqpsetalgocholesky(minqpstate state) { }

    /// <summary>
    /// Minimises 0.5 x'Hx + c'x subject to bndl &lt;= x &lt;= bndu (H symmetric positive semi-definite):
    /// gradient-projection steps pick the active bounds, Newton steps (Cholesky, ridge when the free
    /// block is singular) minimise over the free variables until a bound is hit or the face is optimal.
    /// </summary>
    public static void minqpoptimize(minqpstate st)
    {
        int n = st.n;
        double[,] h = st.h;
        double[] c = st.c, l = st.bndl, u = st.bndu, s = st.s;
        st.x = new double[n];
        for (int i = 0; i < n; i++)
        {
            if (double.IsNaN(l[i]) || double.IsNaN(u[i]) || l[i] > u[i]) { st.terminationtype = -3; return; }
            if (double.IsNaN(c[i])) { st.terminationtype = -1; return; }
            for (int j = 0; j < n; j++) if (double.IsNaN(h[i, j]) || double.IsInfinity(h[i, j])) { st.terminationtype = -1; return; }
        }
        var x = st.x;
        for (int i = 0; i < n; i++) x[i] = Clamp(st.x0 != null && !double.IsNaN(st.x0[i]) ? st.x0[i] : 0, l[i], u[i]);

        var g = new double[n];
        int maxOuter = 100 + 10 * n;
        double fx = QpValue(h, c, x, g);
        st.terminationtype = 5;
        for (int it = 0; it < maxOuter; it++)
        {
            st.iterations = it + 1;
            double fstart = fx;

            // Stop test on the scaled projected gradient.
            double gscale = 0, pgmax = 0;
            for (int i = 0; i < n; i++)
            {
                double hx = 0;
                for (int j = 0; j < n; j++) hx += Math.Abs(h[i, j] * x[j]);
                gscale = Math.Max(gscale, s[i] * (hx + Math.Abs(c[i])));
                pgmax = Math.Max(pgmax, s[i] * Math.Abs(ProjGrad(x[i], g[i], l[i], u[i])));
            }
            if (pgmax <= 1e-10 * gscale || gscale == 0) { st.terminationtype = 4; break; }

            // Gradient projection step along the scaled projected gradient with Armijo backtracking.
            var d = new double[n];
            for (int i = 0; i < n; i++) d[i] = -ProjGrad(x[i], g[i], l[i], u[i]) * s[i] * s[i];
            double gd = 0, dhd = 0;
            for (int i = 0; i < n; i++)
            {
                gd += g[i] * d[i];
                double hd = 0;
                for (int j = 0; j < n; j++) hd += h[i, j] * d[j];
                dhd += d[i] * hd;
            }
            double t = dhd > 0 ? -gd / dhd : 1.0;
            if (dhd <= 0 && Unbounded(d, l, u)) { st.terminationtype = -4; return; }
            var xn = new double[n];
            var gn = new double[n];
            bool moved = false;
            for (int k = 0; k < 60; k++)
            {
                double dec = 0;
                for (int i = 0; i < n; i++)
                {
                    xn[i] = Clamp(x[i] + t * d[i], l[i], u[i]);
                    dec += g[i] * (xn[i] - x[i]);
                }
                double fn = QpValue(h, c, xn, gn);
                if (fn <= fx + 1e-4 * dec)
                {
                    Array.Copy(xn, x, n);
                    Array.Copy(gn, g, n);
                    fx = fn;
                    moved = true;
                    break;
                }
                t *= 0.5;
            }

            // Newton steps over the free variables (those strictly inside their bounds).
            for (int inner = 0; inner <= n; inner++)
            {
                var free = new List<int>();
                for (int i = 0; i < n; i++) if (x[i] > l[i] && x[i] < u[i]) free.Add(i);
                if (free.Count == 0) break;
                int nf = free.Count;
                var hf = Matrix<double>.Build.Dense(nf, nf);
                var rhs = Vector<double>.Build.Dense(nf);
                double diag = 0;
                for (int a = 0; a < nf; a++)
                {
                    rhs[a] = -g[free[a]];
                    for (int b = 0; b < nf; b++) hf[a, b] = h[free[a], free[b]];
                    diag = Math.Max(diag, Math.Abs(hf[a, a]));
                }
                Vector<double> df = null;
                double ridge = 0;
                for (int k = 0; k < 12 && df == null; k++)
                {
                    try
                    {
                        var m = ridge > 0 ? hf + Matrix<double>.Build.DenseDiagonal(nf, nf, ridge) : hf;
                        var sol = m.Cholesky().Solve(rhs);
                        if (AllFinite(sol.ToColumnMatrix())) df = sol;
                    }
                    catch (ArgumentException) { }
                    ridge = ridge == 0 ? Math.Max(diag, 1e-300) * 1e-12 : ridge * 100;
                }
                if (df == null) break;
                double slope = 0;
                for (int a = 0; a < nf; a++) slope += df[a] * g[free[a]];
                if (!(slope < 0)) break;
                // Ratio test: the longest step (up to the Newton step) that stays inside the bounds.
                double amax = 1;
                int hit = -1;
                for (int a = 0; a < nf; a++)
                {
                    int i = free[a];
                    double r = df[a] < 0 ? (l[i] - x[i]) / df[a] : df[a] > 0 ? (u[i] - x[i]) / df[a] : double.PositiveInfinity;
                    if (r < amax) { amax = r; hit = i; }
                }
                var xt = (double[])x.Clone();
                for (int a = 0; a < nf; a++) xt[free[a]] = Clamp(x[free[a]] + amax * df[a], l[free[a]], u[free[a]]);
                if (hit >= 0) xt[hit] = df[free.IndexOf(hit)] < 0 ? l[hit] : u[hit];
                double ft = QpValue(h, c, xt, gn);
                if (ft > fx) break;
                Array.Copy(xt, x, n);
                Array.Copy(gn, g, n);
                moved |= ft < fx;
                fx = ft;
                if (hit < 0) break;
            }

            if (!moved || fstart - fx <= 1e-15 * Math.Max(Math.Abs(fx), 1e-300))
            {
                st.terminationtype = moved ? 1 : 4;
                break;
            }
        }
    }

    public static void minqpresults(minqpstate state, out double[] x, out minqpreport rep)
    {
        x = state.x == null ? new double[state.n] : (double[])state.x.Clone();
        rep = new minqpreport { terminationtype = state.terminationtype, outeriterationscount = state.iterations };
    }

    private static double Clamp(double v, double lo, double hi)
    {
        return v < lo ? lo : v > hi ? hi : v;
    }

    /// <summary>Gradient component with the parts that push against an active bound removed.</summary>
    private static double ProjGrad(double x, double g, double l, double u)
    {
        if (x <= l && g > 0) return 0;
        if (x >= u && g < 0) return 0;
        return g;
    }

    private static bool Unbounded(double[] d, double[] l, double[] u)
    {
        for (int i = 0; i < d.Length; i++)
        {
            if (d[i] > 0 && double.IsPositiveInfinity(u[i])) return true;
            if (d[i] < 0 && double.IsNegativeInfinity(l[i])) return true;
        }
        return false;
    }

    private static double QpValue(double[,] h, double[] c, double[] x, double[] g)
    {
        int n = x.Length;
        double f = 0;
        for (int i = 0; i < n; i++)
        {
            double hx = 0;
            for (int j = 0; j < n; j++) hx += h[i, j] * x[j];
            g[i] = hx + c[i];
            f += x[i] * (0.5 * hx + c[i]);
        }
        return f;
    }

    // ---------------------------------------------------------------- bounded minimiser

    public static void minbleiccreate(double[] x, out minbleicstate state)
    {
        if (x == null || x.Length < 1) throw new alglibexception("minbleiccreate: empty x");
        int n = x.Length;
        state = new minbleicstate { n = n, x0 = (double[])x.Clone(), bndl = new double[n], bndu = new double[n], s = new double[n] };
        for (int i = 0; i < n; i++)
        {
            state.bndl[i] = double.NegativeInfinity;
            state.bndu[i] = double.PositiveInfinity;
            state.s[i] = 1;
        }
    }

    public static void minbleicsetbc(minbleicstate state, double[] bndl, double[] bndu)
    {
        state.bndl = Sub(bndl, state.n);
        state.bndu = Sub(bndu, state.n);
    }

    public static void minbleicsetscale(minbleicstate state, double[] s)
    {
        var sc = Sub(s, state.n);
        foreach (var v in sc)
            if (!(Math.Abs(v) > 0) || double.IsInfinity(v)) throw new alglibexception("minbleicsetscale: scale must be finite and non-zero");
        for (int i = 0; i < sc.Length; i++) sc[i] = Math.Abs(sc[i]);
        state.s = sc;
    }

    public static void minbleicsetcond(minbleicstate state, double epsg, double epsf, double epsx, int maxits)
    {
        if (epsg < 0 || epsf < 0 || epsx < 0 || maxits < 0) throw new alglibexception("minbleicsetcond: negative condition");
        state.epsg = epsg;
        state.epsf = epsf;
        state.epsx = epsx;
        state.maxits = maxits;
    }

    /// <summary>
    /// Minimises f within the box with a projected quasi-Newton (BFGS) method in scaled variables and
    /// Armijo backtracking along the projected path. Stops on the scaled projected gradient (epsg), the
    /// relative change of f (epsf), the scaled step (epsx) or the iteration count (maxits, 0 = no limit).
    /// </summary>
    public static void minbleicoptimize(minbleicstate st, ndimensional_grad grad, ndimensional_rep rep, object obj)
    {
        int n = st.n;
        double[] l = st.bndl, u = st.bndu, s = st.s;
        double epsx = st.epsx;
        if (st.epsg == 0 && st.epsf == 0 && epsx == 0 && st.maxits == 0) epsx = 1e-6;
        var x = new double[n];
        for (int i = 0; i < n; i++) x[i] = Clamp(st.x0[i], l[i], u[i]);
        var g = new double[n];
        double f = 0;
        grad(x, ref f, g, obj);
        rep?.Invoke(x, f, obj);
        // Inverse Hessian estimate in the original variables, started at diag(s^2).
        var hi = new double[n, n];
        for (int i = 0; i < n; i++) hi[i, i] = s[i] * s[i];
        st.terminationtype = 5;
        for (int it = 1; ; it++)
        {
            st.iterations = it;
            double pgn = 0;
            for (int i = 0; i < n; i++) pgn += Math.Pow(ProjGrad(x[i], g[i], l[i], u[i]) * s[i], 2);
            if (Math.Sqrt(pgn) <= st.epsg) { st.terminationtype = 4; break; }

            var d = new double[n];
            double gd = 0;
            for (int i = 0; i < n; i++)
            {
                if (ProjGrad(x[i], g[i], l[i], u[i]) == 0 && g[i] != 0) continue;
                for (int j = 0; j < n; j++) d[i] -= hi[i, j] * ProjGrad(x[j], g[j], l[j], u[j]);
                gd += g[i] * d[i];
            }
            if (!(gd < 0))
            {
                for (int i = 0; i < n; i++)
                {
                    d[i] = -ProjGrad(x[i], g[i], l[i], u[i]) * s[i] * s[i];
                    for (int j = 0; j < n; j++) hi[i, j] = i == j ? s[i] * s[i] : 0;
                }
            }

            var xn = new double[n];
            var gn = new double[n];
            double fn = 0, t = 1;
            bool ok = false;
            for (int k = 0; k < 40; k++)
            {
                double dec = 0;
                for (int i = 0; i < n; i++)
                {
                    xn[i] = Clamp(x[i] + t * d[i], l[i], u[i]);
                    dec += g[i] * (xn[i] - x[i]);
                }
                grad(xn, ref fn, gn, obj);
                if (fn <= f + 1e-4 * dec) { ok = true; break; }
                t *= 0.5;
            }
            if (!ok) { st.terminationtype = 7; break; }
            rep?.Invoke(xn, fn, obj);

            var sv = new double[n];
            var yv = new double[n];
            double sy = 0, step = 0;
            for (int i = 0; i < n; i++)
            {
                sv[i] = xn[i] - x[i];
                yv[i] = gn[i] - g[i];
                sy += sv[i] * yv[i];
                step += Math.Pow(sv[i] / s[i], 2);
            }
            if (sy > 1e-12 * Math.Sqrt(step) * Math.Sqrt(Dot(yv, yv)) && sy > 0) BfgsUpdate(hi, sv, yv, sy);
            double fold = f;
            Array.Copy(xn, x, n);
            Array.Copy(gn, g, n);
            f = fn;

            if (Math.Abs(fold - f) <= st.epsf * Math.Max(Math.Max(Math.Abs(fold), Math.Abs(f)), 1)) { st.terminationtype = 1; break; }
            if (Math.Sqrt(step) <= epsx) { st.terminationtype = 2; break; }
            if (st.maxits > 0 && it >= st.maxits) { st.terminationtype = 5; break; }
            if (it >= 100000) break;
        }
        st.x = x;
    }

    public static void minbleicresults(minbleicstate state, out double[] x, out minbleicreport rep)
    {
        x = (double[])(state.x ?? state.x0).Clone();
        rep = new minbleicreport { terminationtype = state.terminationtype, iterationscount = state.iterations };
    }

    private static double Dot(double[] a, double[] b)
    {
        double r = 0;
        for (int i = 0; i < a.Length; i++) r += a[i] * b[i];
        return r;
    }

    private static void BfgsUpdate(double[,] hi, double[] sv, double[] yv, double sy)
    {
        int n = sv.Length;
        var hy = new double[n];
        for (int i = 0; i < n; i++)
            for (int j = 0; j < n; j++) hy[i] += hi[i, j] * yv[j];
        double yhy = Dot(yv, hy);
        for (int i = 0; i < n; i++)
            for (int j = 0; j < n; j++)
                hi[i, j] += ((sy + yhy) * sv[i] * sv[j]) / (sy * sy) - (hy[i] * sv[j] + sv[i] * hy[j]) / sy;
    }
}
