using System.Threading;


namespace AlleVia.Common.Threading
{
    /// <summary>
    /// mark the class as have a synchronize root
    /// </summary>
    public interface ILockable
    {
        /// <summary>
        /// property that get the synchronize root
        /// </summary>
        ReaderWriterLockSlim Locker { get; }
    }
}
