using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace AlleVia.Common.Collections
{
    /// <summary>
    /// Keeps one item per key and counts how many times that key was added. Adding an existing key
    /// only raises its count. Removing drops the item only when the count reaches zero.
    /// </summary>
    public abstract class CounterCollection<TKey, TItem> : KeyedCollection<TKey, TItem>
    {
        protected Dictionary<TKey, int> counter = new Dictionary<TKey, int>();

        public int GetCount(TKey key)
        {
            if (counter.ContainsKey(key)) return counter[key];
            else return 0;
        }

        public int GetCountAt(int index)
        {
            // The count is looked up through the item's key, so it reports how many times that key
            // was added, not a position.
            return GetCount(GetKeyForItem(this[index]));
        }

        protected override void ClearItems()
        {
            // The base collection is cleared first and the counts second, so counts and items go
            // empty together.
            base.ClearItems();
            counter.Clear();
        }

        protected override void InsertItem(int index, TItem item)
        {
            if (IncrementCounter(GetKeyForItem(item)))
                base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            if (DecrementCounter(GetKeyForItem(this[index])))
                base.RemoveItem(index);
        }

        protected override void SetItem(int index, TItem item)
        {
            // Replacing an item moves one count from the old key to the new one. The old item stays
            // while its key still has a count left, and the new item is stored only if its key is new.
            bool removeOld = DecrementCounter(GetKeyForItem(this[index]));
            bool addNew = IncrementCounter(GetKeyForItem(item));
            if (removeOld && addNew) base.SetItem(index, item);
            else if (removeOld) base.RemoveItem(index);
            else if (addNew) base.InsertItem(index, item);
        }

        protected virtual bool IncrementCounter(TKey key)
        {
            bool result = counter.ContainsKey(key);
            if (result) counter[key]++;
            else counter.Add(key, 1);
            // Returns true only when the key is new, which is the signal for InsertItem to add it.
            return !result;
        }

        protected virtual bool DecrementCounter(TKey key)
        {
            // Assumes the key is already counted. An unknown key throws KeyNotFoundException.
            // Returns true when the last count is removed.
            bool result = (counter[key] > 1);
            if (result) counter[key]--;
            else counter.Remove(key);

            return !result;
        }
    }

    public class CounterCollection<T> : CounterCollection<T, T>
    {
        public CounterCollection() : base() { }
        /// <summary>
        /// Duplicates are skipped here, so each item enters once and its count starts at 1.
        /// </summary>
        public CounterCollection(IEnumerable<T> collection)
        {
            foreach (T item in collection)
                if (!base.Contains(item)) base.Add(item);
        }

        /// <summary>
		/// When implemented in a derived class, extracts the key from the specified element.
		/// The element itself is returned
		/// </summary>
		/// <param name="item">The element from which to extract the key.</param>
		/// <returns>The key for the specified element.</returns>
		protected override T GetKeyForItem(T item)
		{
			return item;
		}
    }
}
