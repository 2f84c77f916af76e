/*
 * One search step: the number of time constants tried and the mu that fit produced.
 */
namespace LanteTix.MathNG.KramersKronig {

    public class MuStep {

        public MuStep() => (Taus, Mu) = (0, 0);

        public MuStep(int taus, double mu) => (Taus, Mu) = (taus, mu);

        public int Taus { get; set; }

        public double Mu { get; set; }
    }
}
