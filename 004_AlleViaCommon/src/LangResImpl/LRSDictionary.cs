/*
 * String-keyed dictionary whose key matching follows LRS.CaseSensitive, using one shared comparer
 * for every instance.
 */
using System;
using System.Collections.Generic;


namespace AlleVia.Common.LangResImpl
{
	public class LRSDictionary<T> : Dictionary<string, T>
	{
		public LRSDictionary()
			: base(cmpKey)
		{
		}

		public LRSDictionary( int capacity )
			: base( capacity, cmpKey )
		{
		}

		protected static LRSKeyComparer cmpKey = new LRSKeyComparer();

		protected class LRSKeyComparer : IEqualityComparer<string>
		{
			public bool Equals( string x, string y )
			{
				return String.Equals( x, y, LRS.CaseSensitive ? StringComparison.InvariantCulture : StringComparison.InvariantCultureIgnoreCase );
			}

			public int GetHashCode( string obj )
			{
				// The flag is read on each call, so it must not change while keys are stored, or
				// stored hashes stop matching lookups.
				return LRS.CaseSensitive ? obj.GetHashCode() : obj.ToLower().GetHashCode();
			}
		}
	}
}
