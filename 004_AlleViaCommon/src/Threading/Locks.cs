using System;
using System.Threading;

namespace AlleVia.Common.Threading
{
    /// <summary>
    /// Holds the read lock of a ReaderWriterLockSlim from construction until Dispose.
    /// </summary>
    public sealed class ReadOnlyLock : IDisposable
    {
        private readonly ReaderWriterLockSlim _locker;

        public ReadOnlyLock(ReaderWriterLockSlim locker)
        {
            _locker = locker;
            _locker.EnterReadLock();
        }

        public void Dispose() => _locker.ExitReadLock();
    }

    /// <summary>
    /// Holds the write lock of a ReaderWriterLockSlim from construction until Dispose.
    /// </summary>
    public sealed class WriteLock : IDisposable
    {
        private readonly ReaderWriterLockSlim _locker;

        public WriteLock(ReaderWriterLockSlim locker)
        {
            _locker = locker;
            _locker.EnterWriteLock();
        }

        public void Dispose() => _locker.ExitWriteLock();
    }
}
