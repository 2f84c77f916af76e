/*
 * Mutable options that choose the solver and how the number of time constants is picked. Defaults
 * are the complex algorithm, linear search, 50, and both extra fits switched on.
 */
namespace LanteTix.MathNG.KramersKronig {

    /// <summary>
    /// Overall settings for the Kramers-Kronig program.
    /// </summary>
    public class KKSettings {

        public KKSettings() {
            Algorithm = KKAlgorithm.Complex;
            TauDeterminationMode = TauMode.LinearSearch;
            NoTimeConstants = 50;
            FitCapacitance = true;
            FitInductivity = true;
        }

        public KKAlgorithm Algorithm { get; set; }

        public TauMode TauDeterminationMode { get; set; }

        /// <summary>
        /// Read as a count in FixedNumber mode and as a percentage of the datapoints in Percentage
        /// mode. The search modes do not read it.
        /// </summary>
        public decimal NoTimeConstants { get; set; }

        public bool FitCapacitance { get; set; }

        public bool FitInductivity { get; set; }

        public KKSettings ShallowClone() {
            KKSettings a = new KKSettings() {
                Algorithm = this.Algorithm,
                FitCapacitance = this.FitCapacitance,
                FitInductivity = this.FitInductivity,
                NoTimeConstants = this.NoTimeConstants,
                TauDeterminationMode = this.TauDeterminationMode,
            };

            return a;
        }

        public string GetSummary() {
            // With the defaults this gives "Complex,LinearSearch,50,True,True".
            return $"{Algorithm},{TauDeterminationMode},{NoTimeConstants},{FitCapacitance},{FitInductivity}";
        }

        public override string ToString() => GetSummary();

    }
}
