using AlleVia.Common.Extensions;
using System;
using System.Collections.Generic;
using System.Linq;
using AlleVia.Common.Threading;

namespace AlleVia.Common
{
    /// <summary>
    /// thread-safe cache class that uses <see cref="System.WeakReference"/> to allow values to be garbage collected
    /// </summary>
    /// <typeparam name="TKey">Cache key type</typeparam>
    /// <typeparam name="TValue">Cached value type, must be a reference type</typeparam>
    public class SimpleCache<TKey, TValue>
        : ThreadingLock
        where TValue : class
    {
        #region members and constructors

        /// <summary>
        /// inner dictionary instance, cached weak references
        /// </summary>
        protected IDictionary<TKey, WeakReference> innerDict;

        /// <summary>
        /// initializing constructor
        /// </summary>
        public SimpleCache()
        {
            innerDict = new Dictionary<TKey, WeakReference>();
        }

        /// <summary>
        /// initializing constructor
        /// </summary>
        /// <param name="capacity">inner dictionary capacity, relevant only if no other overloads are to be used</param>
        public SimpleCache(int capacity)
        {
            innerDict = new Dictionary<TKey, WeakReference>(capacity);
        }

        /// <summary>
        /// initializing constructor
        /// </summary>
        /// <param name="equalityComparer">inner dictionary key equality comparer</param>
        public SimpleCache(IEqualityComparer<TKey> equalityComparer)
        {
            innerDict = new Dictionary<TKey, WeakReference>(equalityComparer);
        }

        /// <summary>
        /// initializing constructor
        /// </summary>
        /// <param name="cache">initial cache to initialize the inner dictionary from</param>
        public SimpleCache(SimpleCache<TKey, TValue> cache)
        {
            // Only the source is locked, since this instance is not yet shared. Dead entries are
            // copied as they are.
            cache.Locker.EnterReadLock();
            try
            {
                innerDict = new Dictionary<TKey, WeakReference>(cache.innerDict,
                    (cache.innerDict as Dictionary<TKey, WeakReference>)?.Comparer);
            }
            finally
            {
                cache.Locker.ExitReadLock();
            }
        }

        /// <summary>
        /// initializing constructor
        /// </summary>
        /// <param name="capacity">inner dictionary capacity</param>
        /// <param name="equalityComparer">inner dictionary key equality comparer</param>
        public SimpleCache(int capacity, IEqualityComparer<TKey> equalityComparer)
        {
            innerDict = new Dictionary<TKey, WeakReference>(capacity, equalityComparer);
        }

        /// <summary>
        /// initializing constructor
        /// </summary>
        /// <param name="cache">initial cache to initialize the inner dictionary from</param>
        /// <param name="equalityComparer">inner dictionary key equality comparer</param>
        public SimpleCache(SimpleCache<TKey, TValue> cache, IEqualityComparer<TKey> equalityComparer)
        {
            cache.Locker.EnterReadLock();
            try
            {
                // Keys that the new comparer treats as equal make the Dictionary constructor throw
                // ArgumentException.
                innerDict = new Dictionary<TKey, WeakReference>(cache.innerDict, equalityComparer);
            }
            finally
            {
                cache.Locker.ExitReadLock();
            }
        }

        #endregion

        #region adding values

        /// <summary>
        /// concurrency-safe method to add a value for a specified key, 
        /// does nothing if there is already an existing value with the same key
        /// </summary>
        /// <param name="key">item key</param>
        /// <param name="value">item cached value</param>
        /// <returns>the value stored in the cache for the given key, preferrably the one provided, 
        /// unless already item was cached (previously or meanwhile)</returns>
        public TValue TryAdd(TKey key, TValue value)
        {
            if (key == null) throw new ArgumentNullException("key");

            // The upgradeable lock keeps the check and the store atomic against other writers. A
            // collected value reads as null, so its key is refilled.
            locker.EnterUpgradeableReadLock();
            try
            {
                TValue retVal = GetValue(key);
                if (retVal != null) return retVal;

                this[key] = value;
                return value;
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }
        }

        /// <summary>
        /// attempts to cache a series of values from an enumerable collection
        /// </summary>
        /// <param name="pairs">KeyValuePair-s instances containing values to be cached</param>
        public void TryAddRange(IEnumerable<KeyValuePair<TKey, TValue>> pairs)
        {
            pairs.ThrowIfNullOrNullElements("pairs");
            if (pairs.Any(pair => pair.Key == null)) throw new ArgumentException("Incorrect KeyValuePair item.", new ArgumentNullException("Key"));

            locker.EnterUpgradeableReadLock();
            try
            {
                // This query is lazy and is evaluated again inside the write lock, so when the
                // input repeats a key only the first pair is stored. A key whose value was
                // collected counts as present and is not refilled. The input is enumerated several
                // times and must yield the same items each time.
                var filteredPairs = pairs.Where(_pair => !innerDict.ContainsKey(_pair.Key));
                if (!filteredPairs.Any()) return;

                locker.EnterWriteLock();
                try
                {
                    foreach (var pair in filteredPairs)
                        SetValue(pair.Key, pair.Value);
                }
                finally
                {
                    locker.ExitWriteLock();
                }
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }

        }

        #endregion

        /// <summary>
        /// removes an item from the cache by key
        /// </summary>
        /// <param name="key">item key</param>
        /// <returns>true if item was removed, false if it did not exist</returns>
        public bool Remove(TKey key)
        {
            locker.EnterUpgradeableReadLock();
            try
            {
                // The write lock is taken only when the key exists. A null key makes ContainsKey
                // throw ArgumentNullException.
                return innerDict.ContainsKey(key) ? RemoveExisting(key) : false;
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }
        }

        /// <summary>
        /// removes an existing item from the cache
        /// </summary>
        /// <param name="key">item key</param>
        /// <returns>true if removed, false otherwise</returns>
        protected bool RemoveExisting(TKey key)
        {
            locker.EnterWriteLock();
            try
            {
                return innerDict.Remove(key);
            }
            finally
            {
                locker.ExitWriteLock();
            }
        }

        #region cached values access

        /// <summary>
        /// concurrency-safe single cache value access
        /// </summary>
        /// <param name="key">item key</param>
        /// <returns>null if item is not in the cache or its value was collected</returns>
        public TValue this[TKey key]
        {
            get
            {
                locker.EnterReadLock();
                try
                {
                    return GetValue(key);
                }
                finally
                {
                    locker.ExitReadLock();
                }
            }
            set
            {
                // Assigning null removes the entry instead of storing a dead reference.
                if (value != null)
                {
                    locker.EnterWriteLock();
                    try
                    {
                        SetValue(key, value);
                    }
                    finally
                    {
                        locker.ExitWriteLock();
                    }
                }
                else Remove(key);
            }
        }

        /// <summary>
        /// gets a value if it is alive
        /// </summary>
        protected TValue GetValue(TKey key)
        {
            // The caller must hold a lock. Returns null both for a missing key and for a collected
            // value; the dead entry stays until it is removed.
            return innerDict.ContainsKey(key) ?
                (TValue)innerDict[key].Target :
                null;
        }

        /// <summary>
        /// sets a value and wraps it in a weak reference
        /// </summary>
        protected void SetValue(TKey key, TValue value)
        {
            // Only a weak reference is kept, so the caller must hold the value elsewhere or it can
            // be collected at any time.
            innerDict[key] = new WeakReference(value);
        }

        #endregion

        #region cache maintenance

        /// <summary>
        /// number of values currently in the cache, including possibly collected values
        /// </summary>
        public int Count { get { return innerDict.Count; } }

        /// <summary>
        /// removes all values from the cache
        /// </summary>
        public void Clear()
        {
            locker.EnterUpgradeableReadLock();
            try
            {
                // Skips the write lock when the cache is already empty.
                if (innerDict.Count != 0)
                {
                    locker.EnterWriteLock();
                    try
                    {
                        innerDict.Clear();
                    }
                    finally
                    {
                        locker.ExitWriteLock();
                    }
                }
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }
        }

        /// <summary>
        /// concurrency-safe retrieve series of values from the cache without caching them if they do not already;
        /// this call is NOT guaranteed to return values for all requested keys,
        /// items not in the cache or whose values have meanwhile been collected will have no counterparts in the returned key/value output lists
        /// </summary>
        /// <param name="keys">cached items keys</param>
        /// <param name="values">list of finally retrieved values</param>
        /// <param name="missingKeys">list of keys for the requested items which were not found in the cache, i.e. missing items</param>
        /// <returns>
        /// true for when no missing key attempt occured or no key in the input was missing anyway (the keys input enumerable was null or empty), 
        /// false when at least one of the requested keys was missing
        /// </returns>
        public bool TryGetValues(IEnumerable<TKey> keys, out List<TValue> values, out List<TKey> missingKeys)
        {
            // Both lists are always created, even on the early return. values is not aligned with
            // keys: for keys [a, b, c] with b missing, values holds two items and missingKeys
            // holds b. A repeated key gives a repeated entry.
            values = new List<TValue>();
            missingKeys = new List<TKey>();
            if (keys == null || !keys.Any()) return true;

            locker.EnterReadLock();
            try
            {
                TValue fetched;
                foreach (var key in keys)
                {
                    fetched = GetValue(key);
                    if (fetched != null)
                        values.Add(fetched);
                    else
                        missingKeys.Add(key);
                }
            }
            finally
            {
                locker.ExitReadLock();
            }

            return missingKeys.Count == 0;
        }

        /// <summary>
        /// concurrency-safe attempt to retrieve series of cached values for a given series of keys,
        /// attempts to store non-existing keys with the specified matching values in a single write-lock
        /// </summary>
        /// <param name="entries">entries describing requested values</param>
        /// <returns>values for the provided keys, stored or previously existing</returns>
        public TValue[] GetOrAdd(IEnumerable<KeyValuePair<TKey, TValue>> entries)
        {
            if (entries == null || !entries.Any()) return new TValue[] { };
            locker.EnterUpgradeableReadLock();
            try
            {
                // Unlike TryGetValues, the result is aligned with the input. For [a, b, c] with
                // only b cached, index 1 holds the cached value, while a and c are stored and
                // returned as given.
                var entriesArray = entries.ToArray();
                var retVal = new TValue[entriesArray.Length];
                var storeKeysIndexes = new List<int>();
                int index = 0;
                for (; index < entriesArray.Length; index++)
                {
                    var existingValue = GetValue(entriesArray[index].Key);
                    if (existingValue != null) retVal[index] = existingValue;
                    else storeKeysIndexes.Add(index);
                }

                if (storeKeysIndexes.Count > 0)
                {
                    locker.EnterWriteLock();
                    try
                    {
                        KeyValuePair<TKey, TValue> entry;
                        foreach (var storeKeysIndex in storeKeysIndexes)
                        {
                            index = storeKeysIndex;
                            entry = entriesArray[index];
                            // Repeated missing keys are each stored, and the last one stays in the
                            // cache; each result slot keeps its own entry value.
                            SetValue(entry.Key, entry.Value);
                            retVal[index] = entry.Value;
                        }
                    }
                    finally { locker.ExitWriteLock(); }
                }
                return retVal;
            }
            finally { locker.ExitUpgradeableReadLock(); }
        }

        /// <summary>
        /// removes items with collected values from the cache
        /// </summary>
        public void ClearCollected()
        {
            locker.EnterUpgradeableReadLock();
            try
            {
                // Keys are copied first because removing entries while enumerating the live key
                // collection would throw.
                foreach (var key in innerDict.Keys.ToList())
                    if (!innerDict[key].IsAlive)
                        RemoveExisting(key);
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }
        }

        #endregion

        #region cache inspection

        /// <summary>
        /// combines all currently cached keys and corresponding values that are still alive to a new dictionary
        /// </summary>
        public Dictionary<TKey, TValue> GetSnapshot()
        {
            var snapshot = new Dictionary<TKey, TValue>();

            locker.EnterReadLock();
            try
            {
                foreach (var key in innerDict.Keys.ToList())
                {
                    // Target is read once into a local that holds the value strongly, so the value
                    // cannot be collected between the null check and the add.
                    var value = (TValue)innerDict[key].Target;
                    if (value != null)
                        snapshot.Add(key, value);
                }
            }
            finally
            {
                locker.ExitReadLock();
            }

            return snapshot;
        }

        /// <summary>
        /// combines all currently cached keys and corresponding values that are still alive to a new dictionary, 
        /// and removes cache items that are not alive
        /// </summary>
        public Dictionary<TKey, TValue> GetSnapshotAndCollect()
        {
            var snapshot = new Dictionary<TKey, TValue>();

            locker.EnterUpgradeableReadLock();
            try
            {
                foreach (var key in innerDict.Keys.ToList())
                {
                    var value = (TValue)innerDict[key].Target;
                    if (value == null) RemoveExisting(key);
                    else snapshot.Add(key, value);
                }
            }
            finally
            {
                locker.ExitUpgradeableReadLock();
            }
            return snapshot;
        }

        #endregion
    }
}
