/*
 * Bundles the rebuilt datapoints, the settings they came from and the fit figures. MuStatistics
 * starts empty; KKSolver appends the mu of each tried time-constant count after construction.
 */
namespace LanteTix.MathNG.KramersKronig {
    public class KKResultDataset {

        public KKResultDataset(KKDatapointCollection data, KKSettings usedSettings, SolverDetails solverDetails ) {
            Data = data;
            UsedSettings = usedSettings;
            SolverDetails = solverDetails;
            MuStatistics = new MuStepCollection();
        }

        public KKDatapointCollection Data { get; }

        /// <summary>
        /// Gets the used settings for this dataset.
        /// </summary>
        public KKSettings UsedSettings { get; }

        public SolverDetails SolverDetails { get; }

        public MuStepCollection MuStatistics { get;  }
    }
}
