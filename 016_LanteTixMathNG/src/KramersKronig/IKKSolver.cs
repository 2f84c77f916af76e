/*
 * Internal contract for a Kramers-Kronig solver: preparation, a maximum tau count, a cancellable
 * calculation for a given number of time constants, and cleanup.
 */
using System.Threading;

namespace LanteTix.MathNG.KramersKronig
{
    internal interface IKKSolver
    {
        int GetMaximumNumberOfTau(KKInputData inputData, KKSettings settings);

        KKResultDataset Calculate(KKInputData inputData, KKSettings settings, int nTimeConstants, CancellationToken cancel);

        void Prepare(KKInputData inputData, KKSettings settings);

        void Cleanup();
    }
}
