using System;
using System.Collections;
using System.Collections.Generic;
using System.Security;

namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// Helper iterators over collections and delimited strings
    /// </summary>
    static class Iterator
    {
        /// <summary>
        /// Iterates instances in collection specific to type T
        /// </summary>
        public static IEnumerable<T> IterateSpecific<T>( IEnumerable collection )
        {
            // A null collection yields an empty sequence instead of throwing; the check runs
            // lazily, on the first MoveNext.
            if( collection != null )
            {
                foreach( var o in collection )
                {
                    // Null elements fail the is test, so they are skipped even when T is a
                    // reference type.
                    if( o is T )
                    {
                        yield return (T)o;
                    }
                }
            }
        }

        /// <summary>
        /// Gets the TypeOf for each instance in a collection
        /// </summary>
        public static IEnumerable<Type> IterateTypeOf( IEnumerable collection )
        {
            if( collection != null )
            {
                foreach( var o in collection )
                {
                    // A null element throws NullReferenceException here when the sequence is
                    // enumerated.
                    yield return o.GetType();
                }
            }
        }

        /// <summary>
        /// Iterates the substrings in <paramref name="value"/> delimited by separator
        /// </summary>
        public static IEnumerable<string> IterateSubStrings( string value, string separator )
        {
            int i;
            // An empty value skips the loop and yields one empty string.
            for( i = 0; i < value.Length; )
            {
                int j = value.IndexOf( separator, i );
                if( j < 0 )
                {
                    //Cannot find any more separator
                    break;
                }

                // Adjacent separators yield an empty string between them.
                yield return value.Substring( i, j - i );
                i = j + separator.Length;
            }

            // The text after the last separator is always yielded, so "a,b," gives "a", "b" and
            // "".
            yield return value.Substring( i );
        }
    }
}
