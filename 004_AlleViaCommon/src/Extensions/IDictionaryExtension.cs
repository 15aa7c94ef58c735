/*
 * Extension methods for IDictionary: a get-or-add lookup, plus batch reads and writes of many
 * keys. The batch methods validate their arguments before taking any lock. A ReaderWriterLockSlim
 * is optional, and the overloads without one pass null so that no locking happens. GetValues holds
 * a read lock across both of its passes over the keys. SetValues takes a write lock only when
 * something may change. The Acquire methods never lock.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace AlleVia.Common.Extensions
{
    public static class IDictionaryExtension
    {
        /// <summary>
        /// Adds a new TValue under key when the key is absent and returns it; otherwise returns the
        /// stored value. The check and the add are separate steps, so concurrent callers need
        /// outside locking.
        /// </summary>
        public static TValue Acquire<TKey, TValue>(this IDictionary<TKey, TValue> dict, TKey key)
            where TValue : new()
        {
            if (dict.ContainsKey(key))
                return dict[key];
            var value = new TValue();
            dict.Add(key, value);
            return value;
        }
        
        /// <summary>
        /// Works like the other Acquire, but constructor runs only when the key is missing, so each
        /// value is built at most once per key.
        /// </summary>
        public static TValue Acquire<TKey, TValue>(this IDictionary<TKey, TValue> dict, TKey key, Func<TValue> constructor)
        {
            if (dict.ContainsKey(key))
                return dict[key];
            var value = constructor();
            dict.Add(key, value);
            return value;
        }

        public static bool GetValues<TKey, TValue>(this IDictionary<TKey, TValue> dict, IEnumerable<TKey> keys,
            out TValue[] values, out TKey[] missingKeys)
        {
            return GetValues(dict, null, keys, out values, out missingKeys);
        }

        /// <param name="locker">Read lock is used.</param>                      
        public static bool GetValues<TKey, TValue>(this IDictionary<TKey, TValue> dict, ReaderWriterLockSlim locker,
            IEnumerable<TKey> keys, out TValue[] values, out TKey[] missingKeys)
        {
            dict.ThrowIfNull();
            keys.ThrowIfNullOrNullElements("keys");

            if (locker != null) locker.EnterReadLock();
            try
            {
                

                // The first pass counts present (i) and missing (j) keys to size the arrays.
                // Because keys is enumerated twice, it must yield the same items both times. A
                // duplicate key is counted, and appears, once per occurrence.
                int i = 0, j = 0;
                foreach (var key in keys)
                    if (dict.ContainsKey(key))
                        i++;
                    else j++;
                values = new TValue[i];
                missingKeys = new TKey[j];
                // The arrays fill from the end by pre-decrement, so results come out in reverse
                // key order: keys a, b, c, all present, give values [c, b, a].
                foreach (var key in keys)
                    if (dict.ContainsKey(key))
                        values[--i] = dict[key];
                    else missingKeys[--j] = key;
                // True only when every key was found; an empty keys sequence also gives true, with
                // two empty arrays.
                return missingKeys.Length == 0;
            }
            finally
            {
                if (locker != null) locker.ExitReadLock();
            }
        }
        
        public static int SetValues<TKey, TValue>(this IDictionary<TKey, TValue> dict,
            IEnumerable<KeyValuePair<TKey, TValue>> keyedValues, bool @override)
        {
            return SetValues(dict, null, keyedValues, @override);
        }
        
        /// <param name="locker">Read-Upgrader-Write lock is used.</param>                      
        public static int SetValues<TKey, TValue>(this IDictionary<TKey, TValue> dict, ReaderWriterLockSlim locker,
            IEnumerable<KeyValuePair<TKey, TValue>> keyedValues, bool @override)
        {
            return SetValues(dict, locker, keyedValues, p => p.Key, p => p.Value, @override);
        }

        /// <param name="locker">Read-Upgrader-Write lock is used.</param>                      
        public static int SetValues<TKey, TValue>(this IDictionary<TKey, TValue> dict, ReaderWriterLockSlim locker,
            IEnumerable<TValue> values, Func<TValue, TKey> getKey, bool @override)
        {
            return SetValues(dict, locker, values, getKey, value => value, @override);
        }

        /// <param name="locker">Read-Upgrader-Write lock is used.</param>                      
        public static int SetValues<TItem, TKey, TValue>(this IDictionary<TKey, TValue> dict, ReaderWriterLockSlim locker,
            IEnumerable<TItem> items, Func<TItem, TKey> getKey, Func<TItem, TValue> getValue, bool @override)
        {
            dict.ThrowIfNull();
            getKey.ThrowIfNull();
            getValue.ThrowIfNull();
            items.ThrowIfNullOrNullElements("keyedValues");

            if (!items.Any()) return 0;

            if (locker != null) locker.EnterUpgradeableReadLock();
            try
            {
                // Without override, returns 0 under the upgradeable lock when every key already
                // exists, so the write lock is never entered.
                if (!@override && !items.Any(item => !dict.ContainsKey(getKey(item)))) return 0;

                if (locker != null) locker.EnterWriteLock();
                try
                {
                    var oldCount = dict.Count;
                    foreach (var item in items)
                    {
                        var key = getKey(item);
                        // With override, a key repeated in items ends up with its last value;
                        // without override, the first one added wins.
                        if (@override || !dict.ContainsKey(key))
                            dict[key] = getValue(item);
                    }
                    // Counts only added keys, not overwritten ones: dict {a} with items a and b
                    // and override true gives 1, although two entries were written.
                    return dict.Count - oldCount;
                }
                finally { if (locker != null) locker.ExitWriteLock(); }
            }
            finally { if (locker != null) locker.ExitUpgradeableReadLock(); }
        }
    }
}
