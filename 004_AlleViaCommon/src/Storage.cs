/*
 * Keeps items both in a list, which gives order, positions and enumeration, and in a dictionary
 * keyed by each item's ID for lookup; the add, replace and remove paths update both together.
 * Reads by an unknown index or ID return default(T) rather than throwing. Add goes through the ID
 * indexer, so re-adding an ID replaces the stored item in place, and subclasses can react through
 * OnAfterAdd and OnAfterRemove.
 */
using System;
using System.Collections.Generic;

namespace AlleVia.Common
{
#warning ID types do not check compatibility.
        [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
        public class Storage<TID, T> where T : IIdentifiable<TID>

        {
        #region Non-static members

        /// <summary>
        /// Holds items in insertion or sorted order; position indexing and enumeration use this
        /// list.
        /// </summary>
        List<T> _l = null;
        /// <summary>
        /// Maps each item's ID to the item, using the default equality comparer for TID.
        /// </summary>
        Dictionary<TID, T> _d = null;
        public Storage()
        {
            _l = new List<T>();
            _d = new Dictionary<TID, T>();
        }
        public Storage(IEnumerable<T> data)
        {
            _l = new List<T>(data);
            _d = new Dictionary<TID, T>(); 
            foreach (T elem in _l)
                _d[elem.ID] = elem;
        }

        public Storage(int capacity)
        {
          _l = new List<T>(capacity);
          _d = new Dictionary<TID, T>(capacity);

        }
        public T this[int index]
        {
            get
            {
                // An out-of-range index yields default(T), for example index 3 on a three-item
                // storage, while the setter throws instead.
                if (index >= _l.Count || index < 0)
                    return default(T);
                return _l[index];
            }
            set
            {
                if (index >= _l.Count || index < 0)
                    throw new ArgumentException("Index out of range");
                T old = _l[index];
                // Replacing the item with ID 5 by another with ID 5 passes; replacing it by one
                // with ID 7 throws if 7 is already stored.
                if (!_d.Comparer.Equals(old.ID, value.ID) && _d.ContainsKey(value.ID))
                    throw new ArgumentException("Storage already contains id " + value.ID);
                // Dropping the old key first lets a replacement reuse the same ID; the check
                // above throws if another item holds the new ID.
                _d.Remove(old.ID);
                _l[index] = value;
                _d.Add(value.ID, value);
            }
        }
        public T this[TID id]
        {
            get
            {
                // A missing ID leaves t at default(T), which is what the getter returns.
                T t = default(T);
                _d.TryGetValue(id, out t);
                return t;
            }
            set
            {
                T old;
                // An existing ID is replaced at the old item's list position, keeping order; a new
                // ID is appended.
                if (_d.TryGetValue(value.ID, out old))
                {
                    int index = _l.IndexOf(old);
                    _l[index] = value;
                    _d[value.ID] = value;
                }
                else
                    _l.Add(value);

                _d[value.ID] = value;
            }
        }

        #endregion

        #region Non-static methods

        public int Count
        {
            get
            {
                return _l.Count;
            }
        }

        protected virtual void OnAfterAdd(T item)
        {
        }

        protected virtual void OnAfterRemove(T item)
        {
        }

        public void Add(T item)
        {
            // An item whose ID is already present replaces the stored one rather than being added
            // twice, and OnAfterAdd runs either way.
            this[item.ID] = item;
            OnAfterAdd(item);
        }
        public void Add(params T[] items)
        {
            foreach (T item in items)
                Add(item);
        }
        public void Add(IEnumerable<T> items)
        {
            foreach (T item in items)
                Add(item);
        }
        public void Clear()
        {
            _l.Clear();
            _d.Clear();
        }

        public void Remove(T item)
        {
            Remove(item.ID);
        }
        public void Remove(TID id)
        {

            // Unknown IDs are ignored and do not trigger OnAfterRemove.
            if (_d.ContainsKey(id))
            {
                T item = _d[id];
                _d.Remove(id);
                _l.Remove(item);
                OnAfterRemove(item);
            }

        }
        public void RemoveAt(int index)
        {
            // An out-of-range index throws from the list before either collection changes.
            T item = _l[index];
            _d.Remove(item.ID);
            _l.RemoveAt(index);
            OnAfterRemove(item);
        }
        public bool Contains(T item)
        {
            // Matches by ID only, so a different object with the same ID counts as contained.
            return _d.ContainsKey(item.ID);
        }
        public bool Contains(TID id)
        {
            return _d.ContainsKey(id);
        }

        

        public void Insert(T item, int index)
        {
            if (_d.ContainsKey(item.ID))
                Errors.Argument("Storage already contains id {0}", item.ID);
            // Items from index onward shift one place later; index may equal Count to append.
            _l.Insert(index, item);
            _d[item.ID] = item;
        }

        public int IndexOf(T item)
        {
            return _l.IndexOf(item);
        }

        public int IndexOf(TID id)
        {
            // An unknown ID throws KeyNotFoundException from the dictionary lookup.
            return _l.IndexOf(_d[id]);
        }

        public IEnumerator<T> GetEnumerator()
        {
            return _l.GetEnumerator();
        }

        /// <summary>
        /// Sorting reorders only the list; ID lookups stay valid because the dictionary holds the
        /// same items.
        /// </summary>
        public void Sort(Comparison<T> comp)
        {
            _l.Sort(comp);
        }

        public void Sort()
        {
            _l.Sort();
        }

        public void Sort(IComparer<T> comp)
        {
            _l.Sort(comp);
        }

        #endregion

    }
}
