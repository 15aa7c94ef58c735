/*
 * Formats a two-item tuple as "(Item1, Item2)" using the given format provider.
 */
using System;

namespace AlleVia.Common.Extensions
{
    public static class TupleExtension
    {
        public static string ToString<T1, T2>(this Tuple<T1, T2> tuple, IFormatProvider provider)
        {
            return string.Format(provider, "({0}, {1})", tuple.Item1, tuple.Item2);
        }
    }
}
