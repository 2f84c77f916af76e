/*
 * Lets a fitter work on a shorter parameter vector while chosen entries of the full vector stay at
 * their start values. The constructor copies the start vector and splits the indexes 0..n-1 into
 * fixed and free lists. FitFunction exposes a delegate that takes only the free values. That
 * delegate writes them into a per-thread copy of the start vector and calls the wrapped function
 * with the full vector. Uncombine and ActualStartParameters reduce a full vector to its free
 * entries, and Combine expands a fitter result back, taking fixed entries from the start vector.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG
{
    public class FixedFunction<TX>
    {
        private readonly FitFunction<TX> function;
        private readonly FitFunction<TX> usedFunction;
        /// <summary>
        /// Free positions in ascending order; entry i of a reduced vector belongs at full index
        /// indizesNonFixed[i].
        /// </summary>
        private readonly int[] indizesNonFixed;
        private readonly int[] indizesFixed;
        private readonly double[] baseParameters;

        private readonly int nonFixedCount;
        private readonly int fixedCount;
        private readonly int pCount;
        /// <summary>
        /// Buffer.BlockCopy counts bytes, not elements, and each double takes 8 bytes.
        /// </summary>
        private readonly int pByteCount;

        /// <summary>
        /// Scratch full vectors keyed by managed thread id, so concurrent callers of
        /// FitFunctionFixed never write into the same array.
        /// </summary>
        private readonly ConcurrentDictionary<int, double[]> threadArrays;

        public FixedFunction(FitFunction<TX> function, double[] baseParameters, IList<int> fixedIndizes)
        {
            this.function = function;

            pCount = baseParameters.Length;
            pByteCount = pCount * 8;
            this.baseParameters = new double[pCount];
            baseParameters.CopyTo(this.baseParameters, 0);

            threadArrays = new ConcurrentDictionary<int, double[]>();

            // These counts assume fixedIndizes holds distinct indexes below pCount.
            nonFixedCount = pCount - fixedIndizes.Count;
            fixedCount = pCount - nonFixedCount;

            indizesNonFixed = new int[nonFixedCount];
            indizesFixed = new int[fixedCount];

            var fixIndex = 0;
            var nonFixedIndex = 0;

            for (var i = 0; i < pCount; i++)
            {
                if (fixedIndizes.Contains(i))
                {
                    indizesFixed[fixIndex++] = i;
                }
                else
                {
                    indizesNonFixed[nonFixedIndex++] = i;
                }
            }

            // With nothing fixed, the wrapped delegate is handed out directly and the per-call
            // copy step is skipped.
            if (fixedCount == 0)
            {
                usedFunction = function;
            }
            else
            {
                usedFunction = FitFunctionFixed;
            }
        }

        public FitFunction<TX> FitFunction => usedFunction;

        public double[] ActualStartParameters => Uncombine(baseParameters);

        /// <summary>
        /// Example: with pCount 4 and fixed indexes {1,3}, indizesNonFixed is [0,2], so results
        /// [a,b] become [a, base1, b, base3].
        /// </summary>
        public double[] Combine(double[] results)
        {
            var output = new double[pCount];
            baseParameters.CopyTo(output, 0);

            for (int i = 0; i < nonFixedCount; i++)
            {
                output[indizesNonFixed[i]] = results[i];
            }

            return output;
        }

        public double[] Uncombine(double[] input)
        {
            var output = new double[nonFixedCount];

            for (int i = 0; i < nonFixedCount; i++)
            {
                output[i] = input[indizesNonFixed[i]];
            }

            return output;
        }

        /// <summary>
        /// Maps a full-vector index to its position in the reduced vector; a fixed or out-of-range
        /// index throws ArgumentException.
        /// </summary>
        public int GetNonFixedIndex(int baseIndex)
        {
            if (!indizesNonFixed.Contains(baseIndex))
            {
                throw new ArgumentException("Invalid parameter index");
            }

            return Array.IndexOf(indizesNonFixed, baseIndex);
        }

        public bool IsFixed(int baseIndex)
        {
            return indizesFixed.Contains(baseIndex);
        }

        private Complex FitFunctionFixed(TX x, double[] p)
        {
            var threadId = Environment.CurrentManagedThreadId;

            // On a thread's first call the scratch vector is filled from baseParameters. Only free
            // slots are overwritten afterwards, so fixed slots keep their start values for good.
            if (!threadArrays.TryGetValue(threadId, out var p2))
            {
                var newP2 = new double[pCount];
                Buffer.BlockCopy(baseParameters, 0, newP2, 0, pByteCount);
                threadArrays.TryAdd(threadId, newP2);
                p2 = newP2;
            }

            for (var i = 0; i < nonFixedCount; i++)
            {
                p2[indizesNonFixed[i]] = p[i];
            }

            return function(x, p2);
        }
    }
}
