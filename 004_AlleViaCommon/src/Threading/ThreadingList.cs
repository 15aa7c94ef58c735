/*
 * List wrapper whose members each take a lock from the ThreadingLock base for the length of one
 * call: readers use ReadOnlyLock and writers use WriteLock on the shared locker. Direct
 * enumeration, and so foreach over the list, throws; as the exception texts say, callers call
 * Lock(), iterate Enumerate(), then call Unlock(). Compound steps such as Contains followed by Add
 * are separate lock scopes, so another thread can act between them.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace AlleVia.Common.Threading
{
    [Obsolete("Use System.Collections.Concurrent.ConcurrentBag<TValue> instead.")]
    public class ThreadingList<T>:ThreadingLock, IList<T>
    {
        /// <summary>
        /// The backing store is only ever a List&lt;T&gt; created in a constructor, so IsReadOnly
        /// reports false.
        /// </summary>
        private IList<T> list;

        public ThreadingList()
        {
            list = new List<T>();
        }

        public ThreadingList(IEnumerable<T> collection)
        {
            // Copies the items of collection at construction, so later changes to collection are
            // not seen here.
            list = new List<T>(collection);
        }

        public IEnumerable<T> Enumerate()
        {
            T item;

            // Enumerate takes no lock itself and, being an iterator, runs nothing until iteration
            // starts. The Locked check is made for each item after MoveNext, so an empty list
            // enumerates without error even when it is not locked.
            using (IEnumerator<T> ator = list.GetEnumerator())
            {
                while (ator.MoveNext())
                {
                    item = ator.Current;

                    if (!Locked)
                        throw new NotSupportedException("Cannot enumerate threading list when it is not locked. Please use Lock() function first.");

                    yield return item;
                }
            }
        }
     
          
        public int IndexOf(T item)
        {
            using (new ReadOnlyLock(locker))
            {
                return list.IndexOf(item);
            }
        }

        public void Insert(int index, T item)
        {
            using (new WriteLock(locker))
            {
                list.Insert(index, item);
            }
        }

        public void RemoveAt(int index)
        {
            using (new WriteLock(locker))
            {
                list.RemoveAt(index);
            }
        }

        public T this[int index]
        {
            get
            {
                using (new ReadOnlyLock(locker))
                {
                    return list[index];
                }
            }
            set
            {
                using (new WriteLock(locker))
                {
                    list[index] = value;
                }
            }
        }

        public void Add(T item)
        {
            using (new WriteLock(locker))
            {
                list.Add(item);
            }
        }

        public void Clear()
        {
            using (new WriteLock(locker))
            {
                list.Clear();
            }
        }

        public bool Contains(T item)
        {
            using (new ReadOnlyLock(locker))
            {
                return list.Contains(item);
            }
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            using (new ReadOnlyLock(locker))
            {
                list.CopyTo(array, arrayIndex);
            }
        }

        public int Count
        {
            get { 
                using (new ReadOnlyLock(locker))
                {
                    return list.Count;
                }
            }
        }

        public bool IsReadOnly
        {
            get { 
                using (new ReadOnlyLock(locker))
                {
                    return list.IsReadOnly;
                }
            }
        }

        public bool Remove(T item)
        {
            using (new WriteLock(locker))
            {
                return list.Remove(item);
            }
        }

        public IEnumerator<T> GetEnumerator()
        {
            // Throws so that foreach and any other caller of GetEnumerator cannot read the list
            // except through the Lock and Enumerate path.
            throw new NotSupportedException("Enumeration is not supported directly. Please use Lock(), Unlock() mechanism and then Enumerate() function.");
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            throw new NotSupportedException("Enumeration is not supported directly. Please use Lock(), Unlock() mechanism and then Enumerate() function.");
        }
    }
}
