/*
 * GetDefaultValue gives the runtime equivalent of default(T): a new zeroed instance for value
 * types, and null otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlleVia.Common.Extensions
{
    public static class TypeExtension
    {
        public static object GetDefaultValue(this Type type) => type.IsValueType ? Activator.CreateInstance(type) : null;
    }

    public static class EnumerableExtension
    {
        public static void ThrowIfNullOrNullElements<T>(this IEnumerable<T> items, string name)
        {
            if (items == null)
                throw new ArgumentNullException(name);
            // Any stops at the first null element, and for value types this check never matches.
            if (items.Any(i => i == null))
                throw new ArgumentNullException(name, "The sequence contains a null element.");
        }
    }
}
