using System;
using System.Collections.Generic;

namespace AlleVia.Common.Collections
{
	///<summary>
	/// Represents a strongly typed list of objects that can be accessed by index. Provides methods to search, sort, and manipulate lists.
	/// It adds the three methods <see cref="GetSortedList"/> and <see cref="UnionWith(System.Collections.Generic.IEnumerable{T})"/>
    /// and <see cref="IntersectWith(System.Collections.Generic.IEnumerable{T})"/> 
	/// to the List implemetation from .NET framework.
	/// Unfortunately .NET does not provide a container with such methods. There exist the HashSet, but that is part of a different
	/// library.
	/// 
	/// </summary>
	/// <typeparam name="T">The type of elements in the list.</typeparam>
    [Obsolete("Use some implementation of System.Collection.Generic.ISet<T> instead.")]
	[Serializable]
	public class ListEx<T> : List<T> {
		
		
		///<summary>
		/// Constructs an empty ListEx.
		///</summary>
		public ListEx() : base() { }

		///<summary>
		/// Constructs a ListEx that contains elements copied from the specified collection.
		///</summary>
		///<param name="collection">The collection whose elements are copied to the new list.</param>
		public ListEx(IEnumerable<T> collection) : base(collection) { }

		///<summary>
		/// Constructs a ListEx that has the specified initial capacity.
		///</summary>
		///<param name="capacity">The number of elements that the new list can initially store.</param>
		public ListEx(int capacity) : base(capacity) { }
		

		///<summary>
		/// Returns a new sorted list which contains the result of <paramref name="this"/>.Sort().
		/// This method will NOT modify this list. 
		///</summary>
		public ListEx<T> GetSortedList() {
			// Copies first so Sort reorders only the copy; this list keeps its order.
			ListEx<T> r = new ListEx<T>(this);
			r.Sort();
			return r;
		}

		
		///<summary>
		/// Adds the elements to <paramref name="this"/> where no equal element is there. <br />
		/// There will be no doublicates in <paramref name="this"/>.
		///</summary>
		///<param name="items">sequence of items to add to <paramref name="this"/></param>
		///<remarks>
		/// The running time of this method is a lot faster than .NET AddRange if <paramref name="items"/> is in sorted order. <br />
        /// Using this method on an unsorted collections will automatically sort the collection, which can lead to unexpected results. 
		///</remarks>
		public void UnionWith(IEnumerable<T> items) {
			UnionWith(items, false);
        }

        ///<summary>
        /// Adds the elements to <paramref name="this"/> where no equal element is there. <br />
        /// There will be no doublicates in <paramref name="this"/>.
        ///</summary>
        ///<param name="items">sequence of items to add to <paramref name="this"/></param>
        ///<param name="newWins">Value indicating if the new or old occurence of an object should be used.</param>
        ///<remarks>
        /// The running time of this method is a lot faster than .NET AddRange if <paramref name="items"/> is in sorted order. <br />
        /// Using this method on an unsorted collections will automatically sort the collection, which can lead to unexpected results. 
        ///</remarks>
        public void UnionWith(IEnumerable<T> items, bool newWins)
        {
            // Work on a sorted copy so BinarySearch is valid. Sort uses the default comparer, so T
            // must be comparable or Sort throws, and "equal" means a comparison of zero, not
            // Equals.
            List<T> todo = new List<T>(items);
            todo.Sort();
            for (int j = todo.Count - 1; j > 0; j--)
                if (Comparer<T>.Default.Compare(todo[j - 1], todo[j]) == 0) todo.RemoveAt(j);
            for (int i = 0; i < Count; i++)
            {
                int index = todo.BinarySearch(this[i]);
                if (index >= 0)
                {
                    if (newWins)
                        this[i] = todo[index];
                    todo.RemoveAt(index);
                }
            }
            AddRange(todo);
        }
		
		///<summary>
		/// Removes all elements that are in <paramref name="this"/> and <paramref name="that"/>. <br />
		///</summary>
		///<param name="items">A sequence of items that should be the intersection of <c>this</c> and <paramref name="this"/></param>
		///<remarks>
		/// The running time of this method is a lot faster than .NET methods (for e.g. Intersect) if <paramref name="items"/> is in sorted order. <br />
        /// Using this method on an unsorted collections will automatically sort the collection, which can lead to unexpected results!
		///</remarks>
        public void IntersectWith(IEnumerable<T> items)
        {
            IntersectWith(items, false);
        }

        ///<summary>
        /// Removes all elements that are in <paramref name="this"/> and <paramref name="that"/>. <br />
        ///</summary>
        ///<param name="items">A sequence of items that should be the intersection of <c>this</c> and <paramref name="this"/></param>
        ///<param name="newWins">Value indicating if the new or old occurence of an object should be used.</param>
        ///<remarks>
        /// The running time of this method is a lot faster than .NET methods (for e.g. Intersect) if <paramref name="items"/> is in sorted order. <br />
        /// Using this method on an unsorted collections will automatically sort the collection, which can lead to unexpected results!
        ///</remarks>
        public void IntersectWith(IEnumerable<T> items, bool newWins)
        {
            List<T> todo = new List<T>(items);
            todo.Sort();
            // Walks backwards so RemoveAt only shifts elements already visited.
            for (int i = Count - 1; i >= 0; i--)
            {
                int index = todo.BinarySearch(this[i]);
                if (index < 0) RemoveAt(i);
                else if (newWins) this[i] = todo[index];
            }
        }
		 
	}
}
