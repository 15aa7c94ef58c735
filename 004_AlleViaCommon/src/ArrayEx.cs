/*
 * Wraps a fixed-length array whose indexer never throws for an index outside the range. Reads
 * outside it return DefaultValue, and writes outside it are ignored. The length is set by the
 * constructor, and enumeration goes straight over the inner array.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace AlleVia.Common
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class ArrayEx<T> : IEnumerable<T>
    {
        private T[] items;

        public T DefaultValue
        {
            get;
            set;
        }

        public int Length
        {
            get
            {
                return items.Length;
            }
        }

        /// <summary>
        /// With Length 3, reading index 5 or -1 gives DefaultValue, which is default(T) unless a
        /// constructor or the setter changed it. Writing to those indices changes nothing.
        /// </summary>
        public T this[int index]
        {
            get
            {
                if (index>=0 && index<items.Length)
                    return items[index];
                return DefaultValue;
            }
            set
            {
                if (index>=0 && index<items.Length)
                    items[index] = value;
            }
        }

        public ArrayEx(int capacity)
        {
           items = new T[capacity];
        }
        public ArrayEx(int capacity, T defaultValue) : this(capacity){
            this.DefaultValue = defaultValue;
        }

        /// <summary>
        /// The sequence is copied into a new array, so later changes to the source do not show up
        /// here.
        /// </summary>
        public ArrayEx(IEnumerable<T> items)
        {
            this.items = items.ToArray();
        }
        public ArrayEx(IEnumerable<T> items, T defaultValue)
            : this (items)
        {
            this.DefaultValue = defaultValue;
        }

        #region IEnumerable<T> Members

        public IEnumerator<T> GetEnumerator()
        {
            return ((IEnumerable<T>)items).GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IEnumerable)items).GetEnumerator();
        }
        #endregion
    }
}
