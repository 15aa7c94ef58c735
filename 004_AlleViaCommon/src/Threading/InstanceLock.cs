/*
 * Detects whether another process holds a named system mutex. The constructor tries to own it, and
 * FirstInstance records whether an immediate wait succeeded. Dispose releases the mutex only when
 * it was acquired, then closes the handle.
 */
using System;

namespace AlleVia.Common.Threading
{
    public class InstanceLock : IDisposable
    {
        private System.Threading.Mutex instanceMutex = null;

        private bool hi;
        public bool FirstInstance
        {
            get { return hi; }
            private set { this.hi = value; }
        }

        public InstanceLock(string instanceHash)
        {
            instanceMutex =
                new System.Threading.Mutex(true, instanceHash);

            // A zero timeout makes WaitOne return at once, false when another process holds the
            // mutex.
            FirstInstance =
                instanceMutex.WaitOne(
                    TimeSpan.Zero, true);
        }

        public void Dispose()
        {
            if (instanceMutex != null)
            {
                if (FirstInstance)
                    instanceMutex.ReleaseMutex();

                instanceMutex.Close();

            }
        }
    }
}
