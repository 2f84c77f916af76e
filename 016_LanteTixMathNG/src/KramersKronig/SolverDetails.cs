/*
 * Immutable figures from one fit: sum of squared residuals, mu, time-constant count, and the
 * fitted resistance, capacitance and inductivity. Solvers that do not fit the last two pass 0. The
 * advanced solver passes infinity for a capacitance it did not fit.
 */
namespace LanteTix.MathNG.KramersKronig {
    /// <summary>
    /// Contains informaions calculated by the solver.
    /// </summary>
    public class SolverDetails {

        public SolverDetails(double ssr, double mu, int usedTimeConstants, double resistance, double capacitance, double inductivity) {
            SSR = ssr;
            Mu = mu;
            UsedTimeConstants = usedTimeConstants;
            Resistance = resistance;
            Capacitance = capacitance;
            Inductivity = inductivity;
        }

        public double SSR { get; }

        public double Mu { get; }

        public int UsedTimeConstants { get; }

        public double Resistance { get; }

        public double Capacitance { get; }

        public double Inductivity { get; }

    }
}
