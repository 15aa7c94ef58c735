using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace AlleVia.Common.Threading
{
    /// <summary>
    /// Locks access to:
    /// a) Prevents reading content if it is being modified
    /// b) Makes modifying content impossible while it is being read
    /// c) Optionally prevents nested locking and upgradings provided by ReaderWriterLockSlim 
    /// </summary>
    /// <remarks>A base class for multithreading access locking.</remarks>
    public abstract class ThreadingLock : ILockable
    {
        protected ReaderWriterLockSlim locker;
       
        /// <summary>
        /// The ReaderWriterLockSlim Is*Held properties report on the current thread only. A lock
        /// held by another thread reads as false here.
        /// </summary>
        public bool Locked
        {
            get
            {
                return locker.IsReadLockHeld || locker.IsUpgradeableReadLockHeld || locker.IsWriteLockHeld;
            }
        }

        public ReaderWriterLockSlim Locker
        {
            get { return locker; }
        }

        /// <summary>
        /// Recursion is allowed by default. So a thread that already holds the lock can take it
        /// again, including a read lock inside a write lock.
        /// </summary>
        protected ThreadingLock()
            : this(LockRecursionPolicy.SupportsRecursion) { }

        protected ThreadingLock(LockRecursionPolicy recursionPolicy)
        {
            this.locker = new ReaderWriterLockSlim(recursionPolicy);
        }

        /// <summary>
        /// Create functionality reminding System.Threading.Monitor's one
        /// </summary>
        public void Lock()
        {
            // Takes the exclusive write lock. It must be released by Unlock on the same thread,
            // once per Lock call.
            locker.EnterWriteLock();
        }

        /// <summary>
        /// Create functionality reminding System.Threading.Monitor's one
        /// </summary>
        public void Unlock()
        {
            locker.ExitWriteLock();
        }
    }



    /// <summary>
    /// Locks access to:
    /// a) Prevents reading dictionary content while it is being modified
    /// b) Makes modifying dictionary content impossible while it is being read
    /// c) Prevents nested locking and upgradings provided by ReaderWriterLockSlim 
    /// (it is impossible to nest one read lock in another or to upgradeable read in upgradeable write lock)
    /// </summary>
    [Obsolete("Use System.Collections.Concurrent.ConcurrentDictionary<TKey, TValue> instead.")]
    public class ThreadingDictionary<TKey, TValue> : ThreadingLock, IDictionary<TKey, TValue>
    {
        private IDictionary<TKey, TValue> dictionary;

        /// <summary>
        /// All constructors use the base default, so this dictionary's lock supports recursion.
        /// </summary>
        public ThreadingDictionary()
        {
            this.dictionary = new Dictionary<TKey, TValue>();
        }

        public ThreadingDictionary(int capacity)
        {
            this.dictionary = new Dictionary<TKey, TValue>(capacity);
        }

        public ThreadingDictionary(IDictionary<TKey, TValue> dictionary)
        {
            // Copies the given dictionary, so later changes to the source are not seen here.
            this.dictionary = new Dictionary<TKey, TValue>(dictionary);
        }

        public ThreadingDictionary(IEqualityComparer<TKey> equalityComparer)
        {
            this.dictionary = new Dictionary<TKey, TValue>(equalityComparer);
        }

        public ThreadingDictionary(int capacity, IEqualityComparer<TKey> equalityComparer)
        {
            this.dictionary = new Dictionary<TKey, TValue>(capacity, equalityComparer);
        }

        public ThreadingDictionary(IDictionary<TKey, TValue> dictionary, IEqualityComparer<TKey> equalityComparer)
        {
            this.dictionary = new Dictionary<TKey, TValue>(dictionary, equalityComparer);
        }

        /// <summary>
        /// Returns inner collection of read-locked Dictionary as List.
        /// This ensures that original collection will remain unlocked.
        /// </summary>
        /// <remarks>Copies entries and incurs constant memory overhead. Memory overhead is constant, although, 
        /// because you work with an array - which is extremely fast.</remarks>
        public IEnumerable<KeyValuePair<TKey, TValue>> Enumerate()
        {
            // The ToList copy is made while the read lock is held. The caller then iterates the
            // snapshot with no lock held, and later writes don't affect it.
            using (new ReadOnlyLock(locker))
                return dictionary.AsEnumerable().ToList();
        }

        public void Add(TKey key, TValue value)
        {
            using (new WriteLock(locker))
                dictionary.Add(key, value);
        }

        public bool ContainsKey(TKey key)
        {
            using (new ReadOnlyLock(locker))
                return dictionary.ContainsKey(key);
        }

        /// <summary>
        /// Returns a new List of Dictionary keys which remains unlocked after method exit.
        /// </summary>
        public ICollection<TKey> Keys
        {
            get
            {
                // A snapshot list: it is not a live view and does not track later changes.
                using (new ReadOnlyLock(locker))
                    return new List<TKey>(dictionary.Keys);
            }
        }

        public bool Remove(TKey key)
        {
            using (new WriteLock(locker))
                return dictionary.Remove(key);
        }

        public bool TryGetValue(TKey key, out TValue value)
        {
            using (new ReadOnlyLock(locker))
                return dictionary.TryGetValue(key, out value);
        }

        /// <summary>
        /// Returns a new List of Dictionary values which remains unlocked after method exit.
        /// </summary>
        public ICollection<TValue> Values
        {
            get
            {
                using (new ReadOnlyLock(locker))
                    return new List<TValue>(dictionary.Values);
            }
        }

        /// <summary>
        /// The getter throws KeyNotFoundException for a missing key, inside the read lock. Use
        /// TryGetValue to avoid the exception.
        /// </summary>
        public TValue this[TKey key]
        {
            get
            {
                using (new ReadOnlyLock(locker))
                    return dictionary[key];
            }
            set
            {
                using (new WriteLock(locker))
                    dictionary[key] = value;
            }
        }

        public void Add(KeyValuePair<TKey, TValue> item)
        {
            using (new WriteLock(locker))
                dictionary.Add(item);
        }

        public void Clear()
        {
            using (new WriteLock(locker))
                dictionary.Clear();
        }

        public bool Contains(KeyValuePair<TKey, TValue> item)
        {
            using (new ReadOnlyLock(locker))
                return dictionary.Contains(item);
        }

        public void CopyTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex)
        {
            using (new ReadOnlyLock(locker))
                dictionary.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get
            {
                using (new ReadOnlyLock(locker))
                    return dictionary.Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                using (new ReadOnlyLock(locker))
                    return dictionary.IsReadOnly;
            }
        }

        public bool Remove(KeyValuePair<TKey, TValue> item)
        {
            using (new WriteLock(locker))
                return dictionary.Remove(item);
        }

        /// <summary>
        /// Blind interface implementation to prevent closing the lock when the collection is enumerated.
        /// Please use Enumerate() function to get an enumerator.
        /// </summary>
        public IEnumerator<KeyValuePair<TKey, TValue>> GetEnumerator()
        {
            // Throws on purpose, so foreach and LINQ over this object fail. Iterating lazily would
            // hold or escape the lock for an unknown time.
            throw new NotSupportedException("Enumeration is not supported directly. Please use Enumerate() function.");
        }

        /// <summary>
        /// Blind interface implementation to prevent closing the lock when the collection is enumerated.
        /// Please use Enumerate() function to get an enumerator.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            throw new NotSupportedException("Enumeration is not supported directly. Please use Enumerate() function.");
        }
    }
}
