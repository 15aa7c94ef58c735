/*
 * Converts a System.Tuple into a member dictionary and back again, reading and creating it by
 * reflection on its generic arity and its ItemN properties.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace AlleVia.Common.Persistence.Serialization
{
    /// <summary>
    /// Turns a System.Tuple into its items under "orderedList" and back; the item types come
    /// from "orderedItemsTypes" (or from the items themselves).
    /// </summary>
    public class TupleFactory : IObjectFactory
    {
        public object CreateObject(IDictionary members)
        {
            var items = ((IEnumerable)members["orderedList"]).Cast<object>().ToArray();
            // Without stored types, each item's runtime type is used, so a null item throws here.
            var types = members.Contains("orderedItemsTypes")
                ? ((IEnumerable<Type>)members["orderedItemsTypes"]).ToArray()
                : items.Select(i => i.GetType()).ToArray();
            // Three types give "System.Tuple`3". The generic type exists only for arities 1 to 8.
            Type generic = Type.GetType("System.Tuple`" + types.Length);
            return Activator.CreateInstance(generic.MakeGenericType(types), items);
        }

        public IDictionary GetObjectData(object instance)
        {
            var items = new List<object>();
            // Reads Item1, Item2 and onward until a property is missing. A Tuple`8 holds its
            // eighth value in Rest, so only seven items are read from it.
            for (int i = 1; instance.GetType().GetProperty("Item" + i) != null; i++)
                items.Add(instance.GetType().GetProperty("Item" + i).GetValue(instance, null));
            // Only the items are stored, so CreateObject falls back to the items' runtime types.
            return new ListDictionary { { "orderedList", items } };
        }
    }
}
