/*
 * Computes a weighted sum of squared residuals of a complex fit, split across background threads
 * that live as long as the object. Each thread owns a contiguous slice of rows. GetSSR publishes a
 * parameter set under parameterSync with a new generation number, opens runEvent, waits for every
 * thread's finish event, then closes runEvent and adds up values. Dispose sets stopping, wakes the
 * threads and joins them before releasing the events. GetSSR calls must not overlap, because the
 * finish events and values are shared.
 */
using System;
using System.Threading;
using quasaNia.telnoVan.ComplexNumbers;

namespace LanteTix.MathNG
{
    internal class FastSSR<TX> : IDisposable
    {
        private readonly FitFunction<TX> fit;
        private readonly TX[] x;
        private readonly Complex[] y;
        private readonly Complex[] w;
        /// <summary>
        /// Slot i holds row i's real-part term and slot dataCount + i its imaginary-part term. Only
        /// the thread that owns row i writes these two slots.
        /// </summary>
        private readonly double[] values;
        private readonly int parameterCount;
        private readonly int dataCount;
        private readonly int doubleDataCount;

        private readonly object parameterSync;
        private readonly double[] parameters;
        private readonly Thread[] threads;
        private readonly AutoResetEvent[] finishEvents;
        private readonly ManualResetEvent runEvent;

        private bool disposedValue;
        /// <summary>
        /// Each worker compares generation with the last set it processed, so it never evaluates
        /// the same set twice, even while runEvent stays set.
        /// </summary>
        private int generation;
        private bool stopping;

        public FastSSR(FitFunction<TX> function, TX[] x, Complex[] y, Complex[] w, int parameterCount, int dataCount, int threadCount, CancellationToken token)
        {
            this.fit = function;
            this.x = x;
            this.y = y;
            this.w = w;
            this.parameterCount = parameterCount;
            this.dataCount = dataCount;
            this.doubleDataCount = 2 * dataCount;

            this.values = new double[doubleDataCount];
            this.parameterSync = new object();
            this.parameters = new double[parameterCount];
            this.threads = new Thread[threadCount];
            this.finishEvents = new AutoResetEvent[threadCount];
            this.runEvent = new ManualResetEvent(false);

            // Each slice is dataCount / threadCount rows, and the last thread also takes the
            // remainder: 10 rows on 3 threads give 0-2, 3-5 and 6-9. With more threads than rows,
            // every slice but the last is empty. A threadCount of 0 throws DivideByZeroException.
            int subset = dataCount / threadCount;
            for (int i = 0; i < threadCount; i++)
            {
                int start = i * subset;
                int end = start + subset - 1;
                if (i == threadCount - 1)
                {
                    end = this.dataCount - 1;
                }

                this.finishEvents[i] = new AutoResetEvent(false);

                ThreadSettings settings = new ThreadSettings(start, end, parameterCount, runEvent, finishEvents[i], token);

                ParameterizedThreadStart threadStart = new ParameterizedThreadStart(WorkerThread);

                this.threads[i] = new Thread(threadStart) { IsBackground = true };
                this.threads[i].Start(settings);
            }
        }

        /// <summary>
        /// Releases the workers; they stop only when the calculator is disposed, because each
        /// loop waits for a new parameter set after waking.
        /// </summary>
        public void Close()
        {
            this.runEvent.Set();
        }

        public double GetSSR(double[] parameters)
        {
            lock (this.parameterSync)
            {
                // Only parameterCount entries are copied, so the argument must be at least that
                // long. PulseAll wakes the workers waiting for the new generation.
                Array.Copy(parameters, this.parameters, this.parameterCount);
                this.generation++;
                Monitor.PulseAll(this.parameterSync);
            }

            this.runEvent.Set();

            for (int i = 0; i < this.finishEvents.Length; i++)
            {
                this.finishEvents[i].WaitOne();
            }
            // The run event is reset only after every thread has finished; each worker waits for a
            // new generation, so no worker can start a second pass on the same set.
            this.runEvent.Reset();

            double returnedValue = 0.0;
            for (int i = 0; i < doubleDataCount; i++)
            {
                returnedValue += this.values[i];
            }
            return returnedValue;
        }

        #region IDisposable Support
        
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                if (disposing)
                {
                    // stopping is set under the lock and pulsed, so a worker waiting for a
                    // generation wakes and exits. runEvent is set so that a worker blocked before
                    // the lock also reaches that check.
                    lock (this.parameterSync)
                    {
                        this.stopping = true;
                        Monitor.PulseAll(this.parameterSync);
                    }

                    this.runEvent.Set();

                    // Joining first ensures no worker touches an event after it is disposed.
                    for (int i = 0; i < this.threads.Length; i++)
                    {
                        this.threads[i].Join();
                    }

                    for (int i = 0; i < this.finishEvents.Length; i++)
                    {
                        this.finishEvents[i].Dispose();
                    }

                    this.runEvent.Dispose();
                }

                this.disposedValue = true;
            }
        }
        #endregion

        private readonly struct ThreadSettings
        {

            public readonly int StartIndex;
            public readonly int EndIndex;
            public readonly int ParameterCount;

            public readonly CancellationToken Token;
            public readonly EventWaitHandle RunHandle;
            public readonly AutoResetEvent FinishHandle;

            public ThreadSettings(int start, int end, int pCount, EventWaitHandle runHandle, AutoResetEvent finishHandle, CancellationToken token)
            {
                this.StartIndex = start;
                this.EndIndex = end;
                this.ParameterCount = pCount;
                this.Token = token;
                this.RunHandle = runHandle;
                this.FinishHandle = finishHandle;
            }
        }

        private void WorkerThread(object state)
        {
            // The settings arrive boxed as object, and anything other than a ThreadSettings is
            // rejected.
            ThreadSettings? s = state as ThreadSettings?;
            if (!s.HasValue)
            {
                throw new ArgumentNullException(nameof(state));
            }

            ThreadSettings ts = s.Value;

            double[] p = new double[ts.ParameterCount];
            int seen = 0;

            while (true)
            {
                // runEvent stays set until GetSSR has collected every result, so a worker may pass
                // here more than once per set; the generation check below stops it from repeating
                // the work.
                ts.RunHandle.WaitOne();

                lock (this.parameterSync)
                {
                    while (this.generation == seen && !this.stopping)
                    {
                        Monitor.Wait(this.parameterSync);
                    }

                    // The generation is unchanged here only when stopping is set. A set published
                    // before stopping is still evaluated once.
                    if (this.generation == seen)
                    {
                        return;
                    }

                    seen = this.generation;
                    // Each worker copies the parameters into its own array, so fit never receives
                    // an array shared with another thread.
                    Array.Copy(this.parameters, p, ts.ParameterCount);
                }

                for (int i = ts.StartIndex; i <= ts.EndIndex; i++)
                {
                    Complex fitValue = this.fit(this.x[i], p);
                    double diffReal = this.y[i].Real - fitValue.Real;
                    double diffImag = this.y[i].Imaginary - fitValue.Imaginary;
                    // For example, y = 3+4i, fit = 1+1i and weight = 2+0.5i store 2*2*2 = 8 here
                    // and 3*3*0.5 = 4.5 in the imaginary slot.
                    Interlocked.Exchange(ref this.values[i], diffReal * diffReal * this.w[i].Real);
                    Interlocked.Exchange(ref this.values[this.dataCount + i], diffImag * diffImag * this.w[i].Imaginary);
                }

                // Tells GetSSR this slice is done; the worker then loops back to wait for the next
                // generation.
                ts.FinishHandle.Set();
            }
        }
    }
}
