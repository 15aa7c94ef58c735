/*
 * Turns listed arguments into a sequence by returning the params array itself.
 */
using System.Collections.Generic;

namespace System.Linq
{
    public static class EnumerableEx
    {
        public static IEnumerable<T> Enumerate<T>(params T[] items)
        {
            return items;
        }
    }
}
