using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace AlleVia.Common.Collections
{
    /// <summary>
    /// KeyedBySelfCollection represents a collection, that can be accessed in a hash-map manner.
    /// <br/> uses T as key argument. Colleection items shold be unique.
    /// </summary>
    /// <typeparam name="T">Item type, used as key parameter.</typeparam>
    public class KeyedBySelfCollection<T> : KeyedCollection<T, T>
    {
        public KeyedBySelfCollection()
            : base()
        {
        }

        /// <summary>
        /// Skips duplicates so that building from a sequence with repeats does not throw for an
        /// existing key. The first occurrence of each item is kept.
        /// </summary>
        public KeyedBySelfCollection(IEnumerable<T> collection)
        {
            foreach (T item in collection)
                if (!base.Contains(item))
                    base.Add(item);
        }

        /// <summary>
        /// When implemented in a derived class, extracts the key from the specified element.
        /// <br/> These implementation returns item itself.
        /// </summary>
        /// <remarks> 
        /// When overridden in a derived class, extracts the key from the specified element.
        /// </remarks>
        /// <returns>
        /// The key for the specified element.
        /// </returns>
        /// <param name="item">The element from which to extract the key.</param>
        protected override T GetKeyForItem(T item)
        {
            // The item is its own key. Items whose value is null cannot be keys.
            return item;
        }

        /// <summary>
        /// Make a copy of collection as an array.
        /// </summary>
        /// <returns>The array representation of collection.</returns>
        [Obsolete("Use an extension method instead.")]
        public T[] ToArray()
        {
            T[] result = new T[this.Count];
            for (int i = 0; i < result.Length; i++)
                result[i] = this[i];
            return result;
        }
    }
}
