// The background thread that a stand-in records, plays or speaks on: one piece of work at a time,
// until the work ends or Stop is called. It is a background thread, so a program can exit.
using System;
using System.Threading;

namespace AudioStubs
{
    public sealed class Worker
    {
        private readonly object gate = new object();
        private Thread thread;
        private ManualResetEvent stop;

        public bool Busy
        {
            get
            {
                lock (gate)
                {
                    return thread != null;
                }
            }
        }

        /// <summary>
        /// Runs work, handing it the event that Stop sets; once the work has ended and the worker
        /// is no longer busy, calls done.
        /// </summary>
        public void Run(Action<WaitHandle> work, Action done)
        {
            lock (gate)
            {
                ManualResetEvent stopped = stop = new ManualResetEvent(false);
                thread = new Thread(() =>
                {
                    work(stopped);
                    lock (gate)
                    {
                        thread = null;
                    }
                    done();
                }) { IsBackground = true };
                thread.Start();
            }
        }

        /// <summary>
        /// Stops the work and returns once it has ended.
        /// </summary>
        public int Stop()
        {
            Thread running;
            lock (gate)
            {
                running = thread;
                if (running == null)
                {
                    return 0;
                }
                stop.Set();
            }
            running.Join();
            return 0;
        }
    }
}
